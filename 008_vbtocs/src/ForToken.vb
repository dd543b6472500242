''' <summary>
''' Represents the For keyword, answering true to IsForToken and giving "For" as its keyword text.
''' </summary>
Public NotInheritable Class ForToken
    Inherits KeywordToken

    Public Overrides Function IsForToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "For"
        End Get
    End Property
End Class
