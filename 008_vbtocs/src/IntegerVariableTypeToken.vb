''' <summary>
''' Type keyword Integer, answering true to IsIntegerVariableTypeToken. It is written as "int"
''' regardless of qualifier or target language.
''' </summary>
Public NotInheritable Class IntegerVariableTypeToken
	Inherits VBVariableTypeToken
	Public Overrides Function IsIntegerVariableTypeToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Integer"
		End Get
	End Property
	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Return "int"
	End Function
End Class
