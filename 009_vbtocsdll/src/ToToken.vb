''' <summary>
''' Marks the token as the To keyword and gives "To" as its keyword text.
''' </summary>
Public NotInheritable Class ToToken
    Inherits KeywordToken

    Public Overrides Function IsToToken() As Boolean

        Return True

    End Function

    Public Overrides ReadOnly Property Keyword() As String

        Get
            Return "To"
        End Get

    End Property

End Class
