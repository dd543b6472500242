''' <summary>
''' Groups the tokens that name exceptions. It is built from a slice of another token collection
''' running from startIndex to endIndex.
''' </summary>
Public NotInheritable Class ExceptionTokenCollection : Inherits TokenCollection
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
End Class
