''' <summary>
''' Keyword token for VB's CInt conversion, which the target output renders as a call to
''' System.Convert.ToInt32.
''' </summary>
Public NotInheritable Class CintToken
	Inherits BuiltInFunctionToken

	Public Overrides Function IsCIntToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "CInt"
		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Return "System.Convert.ToInt32"
	End Function
End Class
