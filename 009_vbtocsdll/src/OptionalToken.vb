' Keyword token for "Optional", recognised by IsOptionalToken. It has no ToTargetLanguage
' override, so its output is left to KeywordToken.
Option Explicit On 

Public NotInheritable Class OptionalToken
    Inherits KeywordToken

    Public Overrides Function IsOptionalToken() As Boolean
        Return True
    End Function
    '-------- Keyword ----------------------------------------------------------
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Optional"
        End Get
    End Property

End Class
