' Marks a name token as the name of an external procedure with no return value. The constructors
' only forward to the base, and IsExternalSubNameToken answers True for type tests elsewhere.
Option Strict Off
Option Explicit On
Public NotInheritable Class ExternalSubNameToken
	Inherits ExternalMethodNameToken
	
	#Region "Standard Class Code"
	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(ByVal t As Token)
		MyBase.New(t)
	End Sub
	Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
	End Sub
	#End Region
	
	Public Overrides Function IsExternalSubNameToken() As Boolean
		Return True
	End Function
	
End Class
