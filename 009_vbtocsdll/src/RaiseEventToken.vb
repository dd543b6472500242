' Keyword token for RaiseEvent; RaiseEventLine.Match searches a line's tokens for this type to
' recognize RaiseEvent statements.
Option Strict Off
Option Explicit On
Public NotInheritable Class RaiseEventToken
	Inherits KeywordToken
	
	Public Overrides Function IsRaiseEventToken() As Boolean
		
		' Overrides the empty virtual method in BaseToken
		'###############################################################################
		
		Return True
		
	End Function
	
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Keyword = "RaiseEvent"
		End Get
	End Property
End Class
