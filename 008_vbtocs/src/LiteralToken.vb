''' <summary>
''' Abstract base for literal value tokens. It returns True from IsLiteralToken, requires each
''' subclass to supply Definition, and passes each constructor form unchanged to ValueToken.
''' </summary>
Public MustInherit Class LiteralToken
    Inherits ValueToken
    Public Overloads MustOverride Function Definition() As IIdentifierDefinition
    Protected Sub New()
        MyBase.New()
    End Sub
    Protected Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub
    Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute)
    End Sub
    Public Overrides Function IsLiteralToken() As Boolean
        Return True
    End Function
End Class
