' Aggregate name token for a routine's name. It answers true both as a method name token and as a
' routine name token, and its constructors only pass through to the base.
Option Strict Off
Option Explicit On 


Public Class RoutineNameToken
	Inherits AggregateNameToken
	
	Public Sub New()
	End Sub
	
	Public Sub New(ByVal t As Token)
		MyBase.New(t)
	End Sub
	
	Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal InAttribute As Boolean)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, InAttribute)
	End Sub
	
	Public Overrides Function IsMethodNameToken() As Boolean
		Return True
	End Function
	
	Public Overrides Function IsRoutineNameToken() As Boolean
		Return True
	End Function

End Class ' End RoutineNameToken
