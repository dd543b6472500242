''' <summary>
''' Token collection built from another collection between startIndex and endIndex. It adds nothing
''' to its base.
''' </summary>
Public NotInheritable Class NumericTokenCollection
    Inherits TokenCollection

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New( _
    ByVal tokenCollection As TokenCollection, _
    ByVal startIndex As Integer, _
    ByVal endIndex As Integer)

        MyBase.new(tokenCollection, startIndex, endIndex)
    End Sub

End Class
