''' <summary>
''' Keyword token for Preserve: IsPreserveToken answers True and Keyword returns the word.
''' </summary>
Public NotInheritable Class PreserveToken
	Inherits KeywordToken

	Public Overrides Function IsPreserveToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Preserve"
		End Get
	End Property

End Class
