''' <summary>
''' List of interface references built from an inclusive token range. It is written back out joined
''' by a comma and a space.
''' </summary>
Public NotInheritable Class InterfaceNameTokenCollection
	Inherits TokenCollection
	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
		Me.New()
		Dim i As Integer
		For i = startIndex To endIndex
			Dim t As Token
			t = tokenCollection.Contents(i)
			' Every token in the range other than Inherits and commas becomes an
			' InterfaceReferenceToken, including the tokens at both ends.
			If t.IsInheritsToken() OrElse t.IsCommaToken() Then
				'commas are accepted, and ignored
			Else
				Add(New InterfaceReferenceToken(t))
			End If
		Next
	End Sub
	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Dim s As String = ""
		Dim i As Integer
		' An empty collection produces an empty string, and a single item produces no separator.
		For i = 0 To ContentsCount - 1
			Dim t As Token = Contents(i)
			If i = 0 Then
				s = t.ToTargetLanguage
			Else
				s = s & ", " & t.ToTargetLanguage
			End If
		Next
		Return s
	End Function
End Class
