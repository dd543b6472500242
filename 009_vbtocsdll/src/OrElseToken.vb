' Logical operator token for "OrElse" that always converts to the short-circuit "||", whatever
' qualifier is passed.
Option Explicit On 

Public NotInheritable Class OrElseToken
    Inherits LogicalToken

    Public Overrides Function IsOrElseToken() As Boolean
        Return True
    End Function
    '-------- Keyword ----------------------------------------------------------
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "OrElse"
        End Get
    End Property
    '-------- ToTargetLanguage ----------------------------------------------------------
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "||"
    End Function
End Class
