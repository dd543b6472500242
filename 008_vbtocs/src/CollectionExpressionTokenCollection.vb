''' <summary>
''' Token collection type with no behavior of its own; both constructors only pass their arguments
''' to the base collection.
''' </summary>
Public NotInheritable Class CollectionExpressionTokenCollection
    Inherits TokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal TokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(TokenCollection, startIndex, endIndex)
    End Sub
End Class
