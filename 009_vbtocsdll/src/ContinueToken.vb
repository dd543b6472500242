''' <summary>
''' Keyword token for VB's Continue, reporting "Continue" as its keyword text.
''' </summary>
Public NotInheritable Class ContinueToken
    Inherits KeywordToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Continue"
        End Get
    End Property
End Class
