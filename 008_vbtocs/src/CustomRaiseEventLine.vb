''' <summary>
''' Logical line class whose Match rejects every undefined line and whose constructor stores nothing
''' at all.
''' </summary>
Public Class CustomRaiseEventLine
    Inherits LogicalLine

    Sub New(ByVal ul As UndefinedLine)

    End Sub

    Public Shared Function Match(ByVal ul As UndefinedLine) As Boolean
        Return False
    End Function

End Class
