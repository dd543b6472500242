''' <summary>
''' Exit Function line that returns from the enclosing routine; inside a function it returns the
''' generated returnValue variable or the default value of the function's return type.
''' </summary>
Public NotInheritable Class ExitFunctionLine
Inherits ExitRoutineLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsExitFunctionLine() As Boolean
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim root As RoutineLineAbstract = ContainingRoutineLine
        ' For a function returning Integer with no return variable, the converted type text goes
        ' to DefaultValueForType and the line becomes return followed by that default; outside a
        ' function it is a bare return.
        If root.IsFunctionLine Then
            Dim fl As FunctionLine = CType(root, FunctionLine)
            If fl.GenerateReturnVariable Then
                Return "return returnValue;"
            Else
                Dim s As String = CType(fl.Type, IVBConverterObject).ToTargetLanguage("")
                Return "return " & DefaultValueForType(s) & ";"
            End If
        Else
            Return "return;"
        End If
    End Function

    Public Overrides Function GeneratedLabel() As String
        Return "endOfFunction:"
    End Function

    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()
        InsertLineProblem(Me, ProblemTypes.Exit_Function, "")
    End Sub

End Class
