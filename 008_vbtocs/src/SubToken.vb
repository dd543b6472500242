''' <summary>
''' Keyword token for Sub, which SubLine.Match and IdentifyingTokenType look for.
''' </summary>
Public NotInheritable Class SubToken

	Inherits KeywordToken
	
	Public Sub New()
		MyBase.New()
		
	End Sub
	
	Public Overrides Function IsSubToken() As Boolean
		Return True
	End Function
	
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Sub"
		End Get
	End Property
End Class
