' Abstract base shared by the ByVal and ByRef tokens, locking IsByRefOrByValToken to True.
Option Strict Off
Option Explicit On

Public MustInherit Class ByRefOrByValToken 'Pseudo
	Inherits KeywordToken
	
	Public NotOverridable Overrides Function IsByRefOrByValToken() As Boolean
		Return True
	End Function
End Class
