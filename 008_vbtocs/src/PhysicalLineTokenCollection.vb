''' <summary> A collection of tokens which exists on exactly one physical line. </summary>
Public NotInheritable Class PhysicalLineTokenCollection
	Inherits LineTokenCollection

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal line As LineAbstract)
		MyBase.New(line)
	End Sub


	''' <summary>
	''' True only when the last token is a line continuation, so the logical line goes on to the
	''' next physical line. An empty collection gives False.
	''' </summary>
	Public ReadOnly Property HasLineContinuation() As Boolean
		Get
			If IsNothing(Last) Then Return False
			Return CType(Last, Token).IsLineContinuationToken
		End Get
	End Property

End Class

''' <summary> A collection of LineAbstracts. </summary>
Public NotInheritable Class PhysicalLineCollection
	Inherits LineCollection
	Public Sub New()
		MyBase.New()
	End Sub

End Class
