''' <summary>
''' Token collection for an attribute's tokens, taken as an index range of another collection.
''' </summary>
Public Class AttributeTokenCollection
    Inherits TokenCollection

    Public Sub New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

End Class
