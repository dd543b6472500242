''' <summary>
''' Numeric literal token for integers. Match decides whether a raw string looks like an integer
''' literal. ToTargetLanguage strips spaces and VB type characters from the stored text before
''' output.
''' </summary>
Public NotInheritable Class IntegerToken
Inherits IntegerTypeToken
Public Sub New()
	MyBase.New()
End Sub
Public Sub New(ByVal t As Token)
	MyBase.New(t)
End Sub
Public Sub New(ByVal i As Integer)
	Me.New()
	Value = CStr(i)
End Sub
Public Overrides Function IsIntegerToken() As Boolean
	Return True
End Function
Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
	ByVal logicalLineIndex As Integer, _
	ByVal value As String, _
	ByVal inAttribute As Boolean)
	MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
End Sub

''' <summary>
''' When HasLeadingSign is true, the first character is dropped before the digit test, so "-5" tests
''' "5" and a lone sign fails. An E, e or dot anywhere in the token rejects it, so "1.5" and "2E3"
''' do not match.
''' </summary>
Public ReadOnly Property Match(ByVal token As String) As Boolean
	Get
		Dim digits As String
		If HasLeadingSign(token) Then
			If token.Length = 1 Then
				Return False
			End If
			digits = Right(token, token.Length - 1)
		Else
			digits = token
		End If
		If IsDigit(Left(digits, 1)) Then
			If token.IndexOfAny("Ee.".ToCharArray()) >= 0 Then
				Return False
			End If
			Return True
		End If
		Return False
	End Get
End Property

''' <summary>
''' Each listed character is removed wherever it occurs, not only at the end, so "42L" becomes "42"
''' and "7%" becomes "7".
''' </summary>
Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
	Dim t As String = Value
	t = Replace(t, " ", "")
	t = Replace(t, "S", "")
	t = Replace(t, "I", "")
	t = Replace(t, "L", "")
	t = Replace(t, "R", "")
	t = Replace(t, "%", "")
	t = Replace(t, "!", "")
	t = Replace(t, "#", "")
	t = Replace(t, "&", "")
	Return t
End Function
End Class
