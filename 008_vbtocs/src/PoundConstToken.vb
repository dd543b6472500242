''' <summary>
''' Keyword token for the #Const directive: IsPoundConstToken answers True and Keyword returns its
''' text.
''' </summary>
Public NotInheritable Class PoundConstToken
	Inherits KeywordToken

	Public Overrides Function IsPoundConstToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "#Const"
		End Get
	End Property

End Class
