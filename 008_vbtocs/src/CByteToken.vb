''' <summary>
''' Keyword token for VB's CByte conversion, rendered in target code as the function name held in
''' TargetCByteFunction.
''' </summary>
Public NotInheritable Class CByteToken
	Inherits BuiltInFunctionToken

	Public Overrides Function IsCByteToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "CByte"
		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Return TargetCByteFunction
	End Function
End Class
