''' <summary>
''' Token collection for one physical line; it reports a continuation when its last token is a
''' line-continuation token, and False when there is none.
''' </summary>
Public NotInheritable Class PhysicalLineTokenCollection
	Inherits LineTokenCollection
	Public Sub New()

	End Sub
	Public Sub New(ByVal line As LineAbstract)
		MyBase.New(line)
	End Sub
	Public ReadOnly Property HasLineContinuation() As Boolean
		Get
			If IsNothing(Last) Then Return False
			Dim t As Token = Last
			Return t.IsLineContinuationToken
		End Get
	End Property
End Class
