''' <summary>
''' Keyword token for Until. It identifies itself through IsUntilToken and reports "Until" as its
''' keyword text.
''' </summary>
Public NotInheritable Class UntilToken : Inherits KeywordToken

	Public Sub New()
		MyBase.new()
	End Sub

	Public Overrides Function IsUntilToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Until"
		End Get
	End Property

End Class
