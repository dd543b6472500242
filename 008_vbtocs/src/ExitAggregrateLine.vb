Option Strict On

''' <summary>
''' Base for Exit statements. A plain break is written when it leaves the right block, otherwise
''' a goto to a label placed after that block's closing line.
''' </summary>
Public MustInherit Class ExitAggregrateLine : Inherits LogicalLine

    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Private m_GotoLabel As String
    Public Property GotoLabel() As String
        Get
            GotoLabel = m_GotoLabel
        End Get
        Set(ByVal Value As String)
            m_GotoLabel = Value
        End Set
    End Property

    Public Overrides Function IsValidCaseBlockTerminationLine() As Boolean
        Return True
    End Function

    Public Overrides Function IsExitAggregateLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Every containing line is cast to AggregateLogicalLine, so ContainingLines must hold only
    ''' aggregate lines. The first exitable one decides: same exit type means a plain break
    ''' works.
    ''' </summary>
    Public Function IsComplexExit() As Boolean
        If IsExitRoutineLine() Then Return False
        'Generate complex label if inside an aggregate with a label in it.
        For Each aggregate As LogicalLine In ContainingLines
            'This is a do-nothing line, so keep going up
            If DirectCast(aggregate, AggregateLogicalLine).IsExitableLine Then
                If DirectCast(aggregate, AggregateLogicalLine).ExitLineType Is Me.GetType Then
                    Return False
                Else
                    Return True
                End If
            End If
        Next aggregate
        ' No exitable containing block means a goto is required.
        Return True
    End Function

    Public Sub GenerateLabelIfNecessary()
        If IsComplexExit() = False Then
            GotoLabel = ""
            Exit Sub
        End If
        'Generate our label name
        Dim labelName As String = GeneratedLabel()
        'See if we have to add 1, or more, to make it unique
        Dim subsequentIndex As Integer
        ' Stays an empty table if no named aggregate line contains this line, so uniqueness is
        ' then checked against nothing.
        Dim labels As New Hashtable
        Dim uniqueLabelName As String

        For Each line As LogicalLine In ContainingLines
            If line.IsNamedAggregateLogicalLine Then
                labels = DirectCast(line, NamedAggregrateLogicalLine).Labels
                Exit For
            End If
        Next

        subsequentIndex = 0
        uniqueLabelName = labelName
        ' The trailing colon is stripped before the number is added, e.g. endOfForLoop: taken
        ' gives endOfForLoop1:, then endOfForLoop2:.
        While labels.ContainsKey(uniqueLabelName)
            subsequentIndex += 1
            uniqueLabelName = Left(labelName, labelName.Length - 1) & subsequentIndex.ToString & ":"
        End While
        'Add the label at the end
        Dim L As LogicalLine = NextLogicalLine
        While IsNothing(L) = False
            If L.IsAggregateClosureLine Then
                If DirectCast(L, AggregateClosureLine).StartingLine.ExitLineType Is Me.GetType Then
                    'we just put it here and do a goto to here from there, this is the 98% solution. 
                    If L.NextSigificantLine.IsLabelLine Then
                        uniqueLabelName = DirectCast(DirectCast(L.NextSigificantLine, LabelLine).Name, IdentifierToken).Value
                    Else
                        L.AddSubsequentLabelLine(uniqueLabelName)
                        ' Recorded so later exits in the same routine choose a different
                        ' number.
                        labels.Add(uniqueLabelName, uniqueLabelName)
                    End If
                    Exit While
                End If
            End If
            L = L.NextLogicalLine
            If L.IsEndRoutineLine Then Exit While
        End While
        'If we made it all the way to the end of a routine, give it the one we made up.
        GotoLabel = Left(uniqueLabelName, uniqueLabelName.Length - 1)
    End Sub

    ''' <summary>
    ''' C# goto can leave nested blocks; for any other target the break only leaves the
    ''' innermost block, hence the warning text.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If GotoLabel = "" Then Return "break;"
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.CSharp Then
            Return "goto " & GotoLabel & ";"
        Else
            Return "break; //Warning - can't break out of anything other than immediate enclosing block.  Original line: " & Text
        End If
    End Function

    ''' <summary>
    ''' Base label name with a trailing colon, e.g. endOfDoLoop:.
    ''' </summary>
    Public MustOverride Function GeneratedLabel() As String

End Class
