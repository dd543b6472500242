''' <summary>
''' Token range with no behaviour of its own; both constructors pass straight to TokenCollection.
''' </summary>
Public NotInheritable Class ExceptionTokenCollection
Inherits TokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

End Class
