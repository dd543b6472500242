''' <summary>
''' Abstract modifier token base marking its subclasses as visibility modifiers.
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
