''' <summary>
''' A type-name token for a name in an Imports statement. Its constructors pass straight to
''' TypeNameToken, and its only added behavior is answering true to IsImportTypeNameToken.
''' </summary>
Public NotInheritable Class ImportTypeNameToken
	Inherits TypeNameToken
	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(ByVal t As Token)
		MyBase.New(t)
	End Sub
	Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
		ByVal logicalLineIndex As Int32, _
		ByVal value As String, _
		ByVal inAttribute As Boolean)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
	End Sub
	Public Overrides Function IsImportTypeNameToken() As Boolean
		Return True
	End Function
End Class
