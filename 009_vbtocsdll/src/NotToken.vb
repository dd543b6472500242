' Keyword token for "Not" that always converts to "!". It does not check the line or the operand,
' unlike OrToken, which looks at its line.
Option Explicit On 

Public NotInheritable Class NotToken
    Inherits KeywordToken

    Public Overrides Function IsNotToken() As Boolean
        Return True
    End Function
    '-------- Keyword ----------------------------------------------------------
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Not"
        End Get
    End Property
    '-------- ToTargetLanguage ----------------------------------------------------------
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "!"
    End Function

End Class
