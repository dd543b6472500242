''' <summary>
''' Keyword token for Default that identifies itself as the default token; its conversion returns an
''' empty string, so the keyword contributes nothing to the target output.
''' </summary>
Public NotInheritable Class DefaultToken
    Inherits KeywordToken

    Public Overrides Function IsDefaultToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Default"
        End Get
    End Property

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ""
    End Function

End Class
