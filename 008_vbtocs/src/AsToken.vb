' Keyword token for As. Its keyword text is As and its conversion is always an empty string, so
' the keyword itself adds nothing to the target text.
Option Strict Off
Option Explicit On 

Public NotInheritable Class AsToken
    Inherits KeywordToken

    Public Overrides Function IsAsToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "As"
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ""
    End Function
End Class
