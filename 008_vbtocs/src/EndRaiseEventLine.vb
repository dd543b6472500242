''' <summary>
''' Logical line type for the end of a RaiseEvent block, with no output of its own.
''' </summary>
Public Class EndRaiseEventLine
    Inherits LogicalLine

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New()
    End Sub
End Class
