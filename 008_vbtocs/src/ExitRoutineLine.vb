''' <summary>
''' The base for exits that leave the whole routine. They convert to a plain return instead of a
''' break or a goto.
''' </summary>
Public MustInherit Class ExitRoutineLine : Inherits ExitAggregrateLine
    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "return;"
    End Function

    ''' <summary>
    ''' Because this returns True, IsComplexExit returns False, and GenerateLabelIfNecessary then
    ''' clears GotoLabel.
    ''' </summary>
    Public Overrides Function IsExitRoutineLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' If the previous logical line is already an exit-routine line or a return line, this line
    ''' produces no output. This avoids emitting two return statements in a row.
    ''' </summary>
    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            Dim previousLine As LogicalLine = PreviousLogicalLine
            If IsNothing(previousLine) Then Return True
            If previousLine.IsExitRoutineLine OrElse previousLine.IsReturnLine Then Return False
            Return True
        End Get
    End Property
End Class
