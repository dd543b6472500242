''' <summary>
''' Its Keyword text is "-".
''' </summary>
Public NotInheritable Class SubtractionToken

	Inherits MathematicalOperatorToken
	
	Public Sub New()
		MyBase.New()
		
	End Sub
	
	Public Overrides Function IsSubtractionToken() As Boolean
		Return True
	End Function
	
	''' <summary>
	''' Gives "-" for every instance whatever the base holds, since no text is passed in at
	''' construction.
	''' </summary>
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "-"
		End Get
	End Property
End Class
