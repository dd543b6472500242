''' <summary>
''' Token range holding a Select line's tested expression, built by SelectLine.Parse from start and
''' end indexes into the line's tokens.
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
