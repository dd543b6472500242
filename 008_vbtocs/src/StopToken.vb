''' <summary>
''' Keyword token for Stop, which StopLine.Match detects through IsStopToken.
''' </summary>
Public NotInheritable Class StopToken

	Inherits KeywordToken
	
	Public Sub New()
		MyBase.New()
		
	End Sub
	
	Public Overrides Function IsStopToken() As Boolean
		Return True
	End Function
	
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Stop"
		End Get
	End Property
End Class
