' CBool built-in function token. The keyword CBool always converts to the fixed name
' System.Convert.ToBoolean, whatever qualifier is passed.
Option Strict Off
Option Explicit On 

Public NotInheritable Class CBoolToken
	Inherits BuiltInFunctionToken
	Public Overrides Function IsCBoolToken() As Boolean
		Return True
	End Function
	
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "CBool"
		End Get
	End Property
	
	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Return "System.Convert.ToBoolean"
	End Function
End Class
