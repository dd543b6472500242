''' <summary>
''' Keyword token for VB's CDate conversion, which the target output renders as a call to
''' System.Convert.ToDateTime.
''' </summary>
Public NotInheritable Class CDateToken
	Inherits BuiltInFunctionToken

	Public Overrides Function IsCDateToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "CDate"
		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Return "System.Convert.ToDateTime"
	End Function
End Class
