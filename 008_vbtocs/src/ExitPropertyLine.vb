''' <summary>
''' An Exit Property line. It converts as a routine exit and also records an Exit_Property problem.
''' </summary>
Public NotInheritable Class ExitPropertyLine : Inherits ExitRoutineLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function GeneratedLabel() As String
        Return "endOfProperty:"
    End Function

    ''' <summary>
    ''' The base problems are inserted first, and then the Exit_Property problem is added for this
    ''' line.
    ''' </summary>
    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()
        ModDatabase.InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Exit_Property, "")
    End Sub
End Class
