''' <summary>
''' Relational operator token for equality. Both its keyword text and its output are "==", whatever
''' the target language.
''' </summary>
Public NotInheritable Class IsEqualToken
	Inherits RelationalOperatorToken
	Public Overrides Function IsIsEqualToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "=="
		End Get
	End Property
	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Return "=="
	End Function
End Class
