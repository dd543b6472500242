' Value token for text inside an attribute. It only answers True to IsAttributeToken and forwards
' each constructor form (empty, from an existing token, or from a collection, index, value and
' attribute flag) to ValueToken.
Option Strict Off
Option Explicit On 

Public NotInheritable Class AttributeToken
    Inherits ValueToken
    Public Sub New()
        MyBase.New()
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
