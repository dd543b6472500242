''' <summary>
''' Logical line type for the end of a RemoveHandler block, with no output of its own.
''' </summary>
Public Class EndRemoveHandlerLine
    Inherits LogicalLine

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New()
    End Sub
End Class
