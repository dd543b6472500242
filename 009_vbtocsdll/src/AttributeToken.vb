''' <summary>
''' Value token for attribute content; it adds only IsAttributeToken, and each constructor passes
''' straight to ValueToken, including the one built from an existing token.
''' </summary>
Public NotInheritable Class AttributeToken
    Inherits ValueToken

    Public Sub New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute)
    End Sub

    Public Overrides Function IsAttributeToken() As Boolean
        Return True
    End Function

End Class
