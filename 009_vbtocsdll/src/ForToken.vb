''' <summary>
''' Keyword token for For; it only supplies its keyword text and answers True to IsForToken.
''' </summary>
Public NotInheritable Class ForToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsForToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "For"
        End Get
    End Property
End Class
