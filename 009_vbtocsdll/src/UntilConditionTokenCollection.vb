''' <summary>
''' Holds the tokens of an Until condition, taken as a start-to-end index slice of another
''' collection.
''' </summary>
Public NotInheritable Class UntilConditionTokenCollection : Inherits LogicalTokenCollection

    Public Sub New()
        MyBase.new()
    End Sub

	Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
		MyBase.new(tokenCollection, startIndex, endIndex)
	End Sub

End Class
