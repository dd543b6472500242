' Keyword token for Const; it only identifies itself and reports the Const keyword text.
Option Strict Off
Option Explicit On 
Public NotInheritable Class ConstToken
	Inherits KeywordToken
	
	Public Sub New()
		MyBase.New()
	End Sub

	Public Overrides Function IsConstToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Const"
		End Get
	End Property

End Class
