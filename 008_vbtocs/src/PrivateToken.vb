''' <summary>
''' Visibility token for Private: IsPrivateToken answers True, and ToTargetLanguage always emits
''' lowercase "private" whatever qualifier it is given.
''' </summary>
Public NotInheritable Class PrivateToken
	Inherits VisibilityToken

	Public Overrides Function IsPrivateToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Private"
		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Return "private"
	End Function


End Class
