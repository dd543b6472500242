''' <summary>
''' An Exit Function line. Instead of a plain return, it emits a return that yields the function's
''' result.
''' </summary>
Public NotInheritable Class ExitFunctionLine : Inherits ExitRoutineLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsExitFunctionLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Inside a function that keeps a generated return variable, the output is "return
    ''' returnValue;". In any other function, the function's translated type name is passed to
    ''' DefaultValueForType, and the result becomes the returned expression.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim routineLine As RoutineLineAbstract = ContainingRoutineLine
        If routineLine.IsFunctionLine = True Then
            Dim containingFunctionLine As FunctionLine = DirectCast(routineLine, FunctionLine)
            If containingFunctionLine.GenerateReturnVariable Then
                Return "return returnValue;"
            Else
                Dim defaultTypeName As String = containingFunctionLine.Type.ToTargetLanguage
                Return "return " & ModMain.DefaultValueForType(defaultTypeName) & ";"
            End If
        End If

        'It could be an iterator or something new and random, so don't make this an error.
        Return "return;"
    End Function

    Public Overrides Function GeneratedLabel() As String
        Return "endOfFunction:"
    End Function

    ''' <summary>
    ''' The Exit_Function problem is recorded after the problems inserted by the base class, so both
    ''' sets are kept.
    ''' </summary>
    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()
        ModDatabase.InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Exit_Function, "")
    End Sub

End Class
