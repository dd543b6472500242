''' <summary>
''' Keyword token recognised through IsShortToken, with its keyword text given by the Keyword
''' property.
''' </summary>
Public NotInheritable Class ShortToken
    Inherits KeywordToken

    Public Overrides Function IsShortToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Short Short"
        End Get
    End Property
End Class
