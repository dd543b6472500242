''' <summary>
''' Abstract base for the lines that close routine blocks, such as the Get, Set and Property ends.
''' It only reports itself as an end-routine line, so callers can test for any routine end without
''' checking each subclass.
''' </summary>
Public MustInherit Class EndRoutineLine
    Inherits AggregateClosureLine

    '-------------------------------------------------------------------------------
    Protected Sub New()
        MyBase.New()
    End Sub
    '-------------------------------------------------------------------------------
    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    '-------------------------------------------------------------------------------
    Public Overrides Function IsEndRoutineLine() As Boolean
        Return True
    End Function
    '-------------------------------------------------------------------------------
End Class
