''' <summary>
''' Abstract base for literal value tokens. It answers True to IsLiteralToken and requires every
''' subclass to supply Definition, returning an IIdentifierDefinition. Its constructors pass
''' straight through to ValueToken, whether taking another token or a logical line position with
''' value text and an attribute flag.
''' </summary>
Public MustInherit Class LiteralToken
    Inherits ValueToken

#Region "    Functions and Subs     "

    ''' <summary>Return the definition of the identifier</summary>
    ''' <returns>An <see cref="IIdentifierDefinition"/></returns>
    Public MustOverride Function Definition() As IIdentifierDefinition

#End Region

#Region "    Constructors           "

    Protected Sub New()
        MyBase.new()
    End Sub

    Protected Sub New(ByVal t As Token)
        MyBase.new(t)
    End Sub

    Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal isInAttribute As Boolean)
        MyBase.new(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute)
    End Sub

#End Region

#Region "    Properties: Calculated "

    Public Overrides Function IsLiteralToken() As Boolean
        Return True
    End Function

#End Region

End Class
