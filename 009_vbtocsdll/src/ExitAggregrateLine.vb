''' <summary>
''' Base for Exit statements. It decides whether leaving a block needs only a plain break or a goto
''' to a label placed after the matching block, creates that label, and emits the statement.
''' GenerateLabelIfNecessary must run before ToTargetLanguage, which reads the GotoLabel it sets.
''' Each subclass supplies the label text through GeneratedLabel, ending in a colon.
''' </summary>
Public MustInherit Class ExitAggregrateLine
Inherits LogicalLine

    Private m_GotoLabel As String

    Public MustOverride Function GeneratedLabel() As String

    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Property GotoLabel() As String
        Get
            Return m_GotoLabel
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
    ''' The first exitable block in ContainingLines decides. If its exit line type matches this
    ''' line's type, a break reaches it; a different one, such as a For between an Exit Do and its
    ''' Do, needs a goto, and so does having no exitable block at all.
    ''' </summary>
    Public Function IsComplexExit() As Boolean
        If IsExitRoutineLine() Then Return False
        Dim l As LogicalLine
        For Each l In ContainingLines
            If CType(l, AggregateLogicalLine).IsExitableLine Then
                If CType(l, AggregateLogicalLine).ExitLineType Is Me.GetType Then
                    Return False
                Else
                    Return True
                End If
            End If
        Next
        Return True
    End Function

    Public Sub GenerateLabelIfNecessary()
        If Not IsComplexExit() Then
            GotoLabel = ""
            Return
        End If
        Dim s As String = GeneratedLabel()
        ' Candidate labels are checked against the Labels table of the first named containing
        ' block, and new labels are added there; when there is none, an empty table is used.
        Dim dict As New Hashtable
        Dim l As LogicalLine
        For Each l In ContainingLines
            If l.IsNamedAggregateLogicalLine Then
                dict = CType(l, NamedAggregrateLogicalLine).Labels
                Exit For
            End If
        Next l
        Dim ctr As Integer = 0
        Dim labelName As String = s
        ' The colon is dropped before a counter is appended: if endOfDoLoop: is taken, the next
        ' tries are endOfDoLoop1:, endOfDoLoop2: and so on.
        While dict.ContainsKey(labelName)
            ctr += 1
            labelName = Left(s, s.Length - 1) & ctr.ToString & ":"
        End While
        l = NextLogicalLine
        ' Scans forward for the closing line of an enclosing block of this exit type, stopping at
        ' the routine end; a label line right after that closing line is reused instead of adding
        ' a new one.
        Do Until IsNothing(l)
            If l.IsAggregateClosureLine AndAlso CType(l, AggregateClosureLine).StartingLine.ExitLineType Is Me.GetType AndAlso IsContainingLine(CType(l, AggregateClosureLine).StartingLine) Then
                If l.NextSigificantLine.IsLabelLine Then
                    labelName = CType(l.NextSigificantLine, LabelLine).Name.Value
                Else
                    l.AddSubsequentLabelLine(labelName)
                    dict.Add(labelName, labelName)
                End If
                Exit Do
            End If
            l = l.NextLogicalLine
            If l.IsEndRoutineLine Then Exit Do
        Loop
        ' GotoLabel keeps the name without its colon, for example endOfDoLoop1.
        GotoLabel = Left(labelName, labelName.Length - 1)
    End Sub

    Private Function IsContainingLine(ByVal candidate As LogicalLine) As Boolean
        Dim c As LogicalLine
        For Each c In ContainingLines
            If c Is candidate Then Return True
        Next
        Return False
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' J# output gets a break with a warning comment that carries the VB text, instead of a
        ' goto.
        If GotoLabel = "" Then
            Return "break;"
        Else
            If TargetLanguage = TargetLanguageType.CSharp Then
                Return "goto " & GotoLabel & ";"
            Else
                Return "break; //Warning - can't break out of anything other than immediate enclosing block.  Original line: " & Text
            End If
        End If
    End Function

End Class
