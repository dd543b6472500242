' Keyword token for the VB Property keyword; PropertyLine.Match and IdentifyingTokenType use this
' type to recognize property declarations.
Option Strict Off
Option Explicit On
Public NotInheritable Class PropertyToken
	Inherits KeywordToken
	
	Public Overrides Function IsPropertyToken() As Boolean
		
		' Overrides the empty virtual method in BaseToken
		'###############################################################################
		
		Return True
		
	End Function
	
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Keyword = "Property"
		End Get
	End Property
End Class
