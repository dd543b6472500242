' Keyword token for Resume; it reports itself as a resume token through its type test.
Option Strict Off
Option Explicit On 


Public NotInheritable Class ResumeToken
Inherits KeywordToken


Public Overrides Function IsResumeToken() As Boolean
	Return True
End Function


Public Overrides ReadOnly Property Keyword() As String
	Get
		Return "Resume"
	End Get
End Property
End Class ' End ResumeToken
