''' <summary>
''' Token collection type for While conditions. Both constructors forward to LogicalTokenCollection,
''' one taking a start and end index into an existing collection.
''' </summary>
Public NotInheritable Class WhileConditionTokenCollection
    Inherits LogicalTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
End Class
