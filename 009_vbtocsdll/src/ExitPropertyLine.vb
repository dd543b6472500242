''' <summary>
''' Exit Property line; it becomes a return through ExitRoutineLine and also records an
''' Exit_Property problem for the line.
''' </summary>
Public NotInheritable Class ExitPropertyLine
Inherits ExitRoutineLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function GeneratedLabel() As String
        Return "endOfProperty:"
    End Function

    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()
        InsertLineProblem(Me, ProblemTypes.Exit_Property, "")
    End Sub

End Class
