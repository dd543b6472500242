''' <summary>
''' Keyword token for the #If directive: IsPoundIfToken answers True and Keyword returns its text.
''' </summary>
Public NotInheritable Class PoundIfToken
	Inherits KeywordToken

	Public Overrides Function IsPoundIfToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "#If"
		End Get
	End Property

End Class
