' Keyword token for RemoveHandler; RemoveHandlerLine.Match searches a line's tokens for this type
' to recognize RemoveHandler statements.
Option Strict Off
Option Explicit On
Public NotInheritable Class RemoveHandlerToken
	Inherits KeywordToken
	
	Public Overrides Function IsRemoveHandlerToken() As Boolean
		
		' Overrides the empty virtual method in BaseToken
		'###############################################################################
		
		Return True
		
	End Function
	
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Keyword = "RemoveHandler"
		End Get
	End Property
End Class
