''' <summary>
''' An Exit Sub line. It converts to a plain return; its endOfSub label is unused, because routine
''' exits never generate a label.
''' </summary>
Public NotInheritable Class ExitSubLine : Inherits ExitRoutineLine
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function GeneratedLabel() As String
        Return "endOfSub:"
    End Function
End Class
