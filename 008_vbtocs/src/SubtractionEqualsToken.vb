''' <summary>
''' Assignment token for the -= compound operator. It defines only its type check and its keyword
''' text.
''' </summary>
Public NotInheritable Class SubtractionEqualsToken

	Inherits AssignmentToken
	
	Public Sub New()
		MyBase.New()
		
	End Sub
	
	Public Overrides Function IsSubtractionEqualsToken() As Boolean
		Return True
	End Function
	
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "-="
		End Get
	End Property
End Class
