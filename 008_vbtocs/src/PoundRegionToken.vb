''' <summary>
''' Keyword token for the #Region directive: IsPoundRegionToken answers True and Keyword returns its
''' text.
''' </summary>
Public NotInheritable Class PoundRegionToken
	Inherits KeywordToken

	Public Overrides Function IsPoundRegionToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "#Region"
		End Get
	End Property

End Class
