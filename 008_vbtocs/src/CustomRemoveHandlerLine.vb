''' <summary>
''' Logical line class whose Match rejects every undefined line and whose constructor stores
''' nothing.
''' </summary>
Public Class CustomRemoveHandlerLine
    Inherits LogicalLine

    Sub New(ByVal ul As UndefinedLine)

    End Sub

    Shared Function Match(ByVal ul As UndefinedLine) As Boolean
        Return False
    End Function

End Class
