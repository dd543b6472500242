''' <summary>
''' Abstract keyword token; its protected constructor lets only subclasses create instances.
''' </summary>
Public MustInherit Class VbConstantToken
    Inherits KeywordToken

    Protected Sub New()
        MyBase.New()
    End Sub
End Class
