''' <summary>
''' Token collection that holds a range of Handles clause tokens, built from a start and end index
''' within another collection.
''' </summary>
Public NotInheritable Class HandlesClauseTokenCollection
    Inherits TokenCollection

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.new(tokenCollection, startIndex, endIndex)
    End Sub

End Class
