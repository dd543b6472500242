''' <summary>
''' Base for the Exit Sub, Function and Property lines, all of which become return statements.
''' </summary>
Public MustInherit Class ExitRoutineLine
Inherits ExitAggregrateLine

    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "return;"
    End Function

    Public Overrides Function IsExitRoutineLine() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            ' The line is skipped when the previous logical line is already an exit or a return,
            ' since a second return there could never run.
            Dim l As LogicalLine = PreviousLogicalLine
            If IsNothing(l) Then Return True
            If l.IsExitRoutineLine OrElse l.IsReturnLine Then Return False
            Return True
        End Get
    End Property

End Class
