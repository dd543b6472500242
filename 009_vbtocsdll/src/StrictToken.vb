''' <summary>
''' Keyword token for Strict, identified through IsStrictToken, with the keyword text "Strict".
''' </summary>
Public NotInheritable Class StrictToken
    Inherits KeywordToken

    Overrides Function IsStrictToken() As Boolean
        Return True
    End Function

    Overrides ReadOnly Property Keyword() As String
        Get
            Return "Strict"
        End Get
    End Property
End Class
