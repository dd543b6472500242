''' <summary>
''' Created by SubLine.CreateNameToken from the routine's name token.
''' </summary>
Public NotInheritable Class SubNameToken

	Inherits RoutineNameToken
	
	Public Sub New()
		MyBase.New()
		
	End Sub

	Public Sub New(ByVal t As Token)
		MyBase.New(t)
		
	End Sub

	''' <summary>
	''' Returns True, so callers holding a RoutineNameToken can recognise a Sub name through this
	''' query alone.
	''' </summary>
	Public Overrides Function IsSubNameToken() As Boolean
		Return True
	End Function

	''' <summary>
	''' All four arguments go unchanged to RoutineNameToken.
	''' </summary>
	Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal InAttribute As Boolean)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, InAttribute)
		
	End Sub
End Class
