' Keyword token for Return that reports itself as a return token and converts to the lowercase
' return keyword.
Option Strict Off
Option Explicit On 


Public NotInheritable Class ReturnToken
Inherits KeywordToken
	
	
	Public Overrides Function IsReturnToken() As Boolean
		Return True
	End Function
	
	
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Return"
		End Get
	End Property
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "return"
    End Function


End Class ' End ReturnToken
