''' <summary>
''' Abstract keyword token; every subclass reports IsCharsetModifierToken True, unchangeably.
''' </summary>
Public MustInherit Class CharsetModifierToken
	Inherits KeywordToken

	Protected Sub New()
	End Sub

	Public NotOverridable Overrides Function IsCharsetModifierToken() As Boolean
		Return True
	End Function
End Class
