''' <summary>
''' Keyword token for Inherits. Its Value and ToString both return the Keyword text.
''' </summary>
Public NotInheritable Class InheritsToken
	Inherits KeywordToken


	Public Overrides Function IsInheritsToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Inherits"
		End Get
	End Property
End Class
