''' <summary>
''' Abstract modifier-token base whose only behavior is reporting itself as a visibility token.
''' </summary>
Public MustInherit Class VisibilityToken
    Inherits ModifierToken

    Protected Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsVisibilityToken() As Boolean
        Return True
    End Function

End Class
