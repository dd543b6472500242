''' <summary>
''' Represents the Get keyword of property accessors, answering true to IsGetToken and rendering as
''' lower-case "get" for every target language.
''' </summary>
Public NotInheritable Class GetToken
    Inherits KeywordToken

    Public Overrides Function IsGetToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Get"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "get"
    End Function
End Class
