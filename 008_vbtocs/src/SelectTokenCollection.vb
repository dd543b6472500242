''' <summary>
''' Holds a Select expression's token range and only forwards both constructors to
''' StatementTokenCollection.
''' </summary>
Public NotInheritable Class SelectTokenCollection
	Inherits StatementTokenCollection
	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
		MyBase.New(tokenCollection, startIndex, endIndex)
	End Sub

End Class
