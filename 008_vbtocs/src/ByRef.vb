' Keyword tokens for the two parameter-passing modifiers, ByVal and ByRef. Each reports its own
' keyword text and identity check, while their shared base marks both as ByRefOrByValToken.
Option Strict Off
Option Explicit On

Public NotInheritable Class ByValToken
	Inherits ByRefOrByValToken
	
	Public Overrides Function IsByValToken() As Boolean
		Return True
	End Function
	
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "ByVal"
		End Get
	End Property
End Class

Public NotInheritable Class ByRefToken
	Inherits ByRefOrByValToken
	
	Public Overrides Function IsByRefToken() As Boolean
		Return True
	End Function
	
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "ByRef"
		End Get
	End Property
End Class
