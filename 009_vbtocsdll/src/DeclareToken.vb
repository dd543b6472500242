Option Strict Off
Option Explicit On 
''' <summary>
''' A keyword token for "Declare" that identifies itself through IsDeclareToken returning True and
''' supplies "Declare" as its keyword text.
''' </summary>
Public NotInheritable Class DeclareToken
	Inherits KeywordToken
	
	Public Sub New()
		MyBase.New()
	End Sub

	Public Overrides Function IsDeclareToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Declare"
		End Get
	End Property

End Class
