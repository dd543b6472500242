' Exit Sub line; it converts to return; through ExitRoutineLine, and its generated label text is
' endOfSub:.
Option Strict On
Option Explicit On 

Public NotInheritable Class ExitSubLine
Inherits ExitRoutineLine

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
