' Exit For line; when a plain break cannot reach the For loop, the base class labels the loop's
' end endOfForLoop: and jumps there.
Option Strict On
Option Explicit On 

Public NotInheritable Class ExitForLine
Inherits ExitAggregrateLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function GeneratedLabel() As String
        Return "endOfForLoop:"
    End Function

End Class
