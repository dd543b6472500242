' Keyword token for Call, identified by IsCallToken, with the keyword text Call and the inherited
' conversion.
Option Strict Off
Option Explicit On 

Public NotInheritable Class CallToken
	Inherits KeywordToken
	Public Overrides Function IsCallToken() As Boolean
		Return True
	End Function
	
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Call"
		End Get
	End Property
End Class
