''' <summary>
''' Keyword token for Variant; it answers True to IsVariantToken and gives "Variant" as its keyword
''' text.
''' </summary>
Public NotInheritable Class VariantToken
    Inherits KeywordToken

    Public Overrides Function IsVariantToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Variant"
        End Get
    End Property

End Class
