''' <summary>
''' Keyword token for the #Else directive: IsPoundElseToken answers True and Keyword returns its
''' text.
''' </summary>
Public NotInheritable Class PoundElseToken
	Inherits KeywordToken

	Public Overrides Function IsPoundElseToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "#Else"
		End Get
	End Property

End Class
