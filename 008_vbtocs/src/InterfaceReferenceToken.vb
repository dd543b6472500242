''' <summary>
''' Identifier reference naming an interface, as stored in InterfaceNameTokenCollection. It answers
''' true to IsTypeReference as well as to IsInterfaceReferenceToken, so checks for type references
''' include it.
''' </summary>
Public NotInheritable Class InterfaceReferenceToken
	Inherits IdentifierReferenceToken
	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(ByVal t As Token)
		MyBase.New(t)
	End Sub
	Public Overrides Function IsInterfaceReferenceToken() As Boolean
		Return True
	End Function
	Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
	ByVal logicalLineIndex As Integer, _
	ByVal value As String, _
	ByVal inAttribute As Boolean)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
	End Sub
	Public Overrides Function IsTypeReference() As Boolean
		Return True
	End Function

End Class
