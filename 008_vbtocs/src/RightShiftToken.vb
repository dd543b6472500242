' Shift token for the >> operator, reporting itself as a right shift token.
Option Strict Off
Option Explicit On 


Public NotInheritable Class RightShiftToken
Inherits ShiftToken


Public Overrides Function IsRightShiftToken() As Boolean
	Return True
End Function


Public Overrides ReadOnly Property Keyword() As String
	Get
		Return ">>"
	End Get
End Property
End Class ' End RightShiftToken
