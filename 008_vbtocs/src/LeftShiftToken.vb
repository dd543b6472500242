''' <summary>
''' Shift operator token whose keyword text, and therefore its Value, is "&lt;&lt;".
''' </summary>
Public NotInheritable Class LeftShiftToken
	Inherits ShiftToken
	Public Overrides Function IsLeftShiftToken() As Boolean
		Return True
	End Function
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "<<"
		End Get
	End Property
End Class
