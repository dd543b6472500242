''' <summary>
''' Keyword token for VB's CChar conversion, which the target output renders as a call to
''' System.Convert.ToChar.
''' </summary>
Public NotInheritable Class CCharToken
	Inherits BuiltInFunctionToken

	Public Overrides Function IsCCharToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "CChar"
		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Return "System.Convert.ToChar"
	End Function
End Class
