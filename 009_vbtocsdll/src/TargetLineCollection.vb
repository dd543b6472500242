''' <summary>
''' Holds the generated output lines in order; SetPrevNext links neighbours and Renumber pushes the
''' numbers back to the logical lines.
''' </summary>
Public NotInheritable Class TargetLineCollection
    Inherits VBConverterObjectCollection


    ''' <summary>
    ''' Appends a pre-existing TargetLine to this collection
    ''' </summary>
    ''' <param name="t"></param>
    ''' <remarks></remarks>
    Public Overloads Sub Add(ByVal t As TargetLine)
        Contents.Add(t)
    End Sub
    Public Overloads Sub Add(ByVal text As String, Optional ByVal l As LogicalLine = Nothing)
        ' Only CRLF splits the text, so one call can add several lines that all point to the same
        ' logical line. Empty text still adds one empty line, and a trailing CRLF adds an empty
        ' last line.
        Dim lines() As String = Split(text, vbCrLf)
        Dim tgtLine As TargetLine
        For Each line As String In lines
            tgtLine = New TargetLine(line, l)
            Contents.Add(tgtLine)
        Next
    End Sub

    ''' <summary>
    ''' Regenerates the target lines that belong to the given logical line:
    ''' the first of them is replaced by the logical line's new translation, which also replaces
    ''' as many further ones as it has lines after its first; any others (such as a "{" the
    ''' translation does not repeat) keep their text but are detached from the logical line.
    ''' Returns True if a target line belonging to the logical line was found
    ''' </summary>
    ''' <param name="l"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReconvertLogicalLine(ByVal l As LogicalLine) As Boolean
        Try
            Dim rebuiltLines As New TargetLineCollection
            Dim bFound As Boolean = False
            Dim nOldLinesToDrop As Integer = 0
            Dim t As TargetLine
            For Each t In Contents
                If Not IsNothing(t.LogicalLine) Then
                    'the target line contains something
                    If t.LogicalLine Is l Then
                        'the target line belongs to the logical line in question
                        If Not bFound Then
                            'we haven't yet found the one to keep, so replace it and as many further ones as the new text has extra lines
                            Dim strNewText As String = l.ToTargetLanguage("")
                            rebuiltLines.Add(strNewText, l)
                            nOldLinesToDrop = Split(strNewText, vbCrLf).Length - 1
                            bFound = True
                        ElseIf nOldLinesToDrop > 0 Then
                            'an old line that the new text's extra lines replace
                            nOldLinesToDrop -= 1
                        Else
                            'this is the second time we've seen this line from this logicalline, so set its logical line to nothing
                            rebuiltLines.Add(t.Text)
                        End If
                    Else
                        'the target line belongs to another logical line
                        rebuiltLines.Add(t)
                    End If
                Else
                    'the target line is nothing, so keep it
                    rebuiltLines.Add(t)
                End If
            Next
            ' Relinks and renumbers the rebuilt list before it replaces Contents, so the logical
            ' lines get numbers from the new order.
            rebuiltLines.SetPrevNext()
            Contents = rebuiltLines.Contents
            Return bFound
        Catch ex As Exception
            ' Contents is only swapped at the end. An exception before that leaves the old list in
            ' place and reports False.
            HandleException(ex)
            Return False
        End Try
    End Function
    Public Sub Renumber()
        Dim iLineCount As Integer = 0
        Dim m As New Hashtable
        Dim logLine As LogicalLine
        Dim tgtLine As TargetLine
        For Each tgtLine In Contents
            iLineCount = iLineCount + 1
            ' Numbering is 1-based, in collection order.
            tgtLine.LineNumber = iLineCount
            logLine = tgtLine.LogicalLine()
            If logLine Is Nothing Then
                'no corresponding logical line: do nothing
            ElseIf m.ContainsKey(logLine) Then
                If iLineCount < CInt(m.Item(logLine)) Then
                    m.Item(logLine) = iLineCount
                End If
            Else
                m.Add(logLine, iLineCount)
            End If
        Next
        ' Logical lines that have no target line left keep their old TargetLineNbr; nothing resets
        ' it.
        For Each logLine In m.Keys
            logLine.TargetLineNbr = CInt(m.Item(logLine))
        Next
    End Sub
    Public Sub SetPrevNext()
        Me.TrimToSize()
        Dim cnt As Integer
        Dim tgtLine As TargetLine
        Dim iTgtLineNbr As Integer
        Dim tgtPrev As TargetLine = Nothing
        cnt = ContentsCount
        For iTgtLineNbr = 0 To cnt - 1
            tgtLine = DirectCast(Contents.Item(iTgtLineNbr), TargetLine)
            ' The first line's PreviousTargetLine and the last line's NextTargetLine are not
            ' cleared here; they keep any earlier value.
            If iTgtLineNbr > 0 Then
                tgtLine.PreviousTargetLine = DirectCast(Contents.Item(iTgtLineNbr - 1), TargetLine)
            End If
            If iTgtLineNbr < cnt - 1 Then
                tgtLine.NextTargetLine = DirectCast(Contents.Item(iTgtLineNbr + 1), TargetLine)
            End If
        Next
        Renumber()
    End Sub

    ''' <summary>
    ''' Transform lines JUST GENERATED (i.e. not already in another list) into target-language source text
    ''' </summary>
    ''' <remarks></remarks>
    Public Overloads Sub FormatLines()
        Dim iIndentLevel As Integer = 0
        Dim strText As String
        Dim tgtPrev As TargetLine = Nothing
        Dim bLineIsDead As Boolean
        For Each t As TargetLine In Contents
            strText = Trim(t.Text)
            strText = StripWhitespace(strText)
            ' Closing brackets and End Select drop the level before the line is indented, while
            ' openers raise it after. So "{" and "}" sit at the outer level and the lines between
            ' sit one tab deeper. A negative level adds no tabs.
            If t.IsEndingBracket() Then iIndentLevel = iIndentLevel - 1
            If t.IsEndSelectStatement() Then iIndentLevel = iIndentLevel - 1
            Dim l As LogicalLine = t.LogicalLine
            bLineIsDead = False
            If Not l Is Nothing Then bLineIsDead = l.IsDead
            ' Label statements get no indentation, even when dead.
            If Not t.IsLabelStatement() Then
                If bLineIsDead Then
                    If strText.Length > 2 Then
                        ' The first two characters of a dead line are dropped, and text of two
                        ' characters or fewer becomes empty. The tabs are added before "//" is
                        ' prefixed, so the marker stays in column 0. For example, "abcd" at level
                        ' 2 becomes "//<tab><tab>cd".
                        strText = StripWhitespace(Mid$(strText, 3))
                    Else
                        strText = ""
                    End If
                    Dim i As Integer
                    If bLineIsDead Then
                        For i = 0 To iIndentLevel - 1
                            strText = vbTab & strText
                        Next
                    End If
                    strText = "//" & strText
                Else
                    For i As Integer = 0 To iIndentLevel - 1
                        strText = vbTab & strText
                    Next
                End If
            End If
            If Not tgtPrev Is Nothing Then
                ' A line after an if/else that is not an opening bracket is its braceless body and
                ' gets one more tab. This also applies after the "//" of a dead line.
                If tgtPrev.IsIfStatement() OrElse tgtPrev.IsElseStatement() Then
                    If Not t.IsStartingBracket() Then
                        strText = vbTab & strText
                    End If
                End If
            End If
            t.Text = strText
            If t.IsStartingBracket() OrElse t.EndsWithStartingBracket() Then iIndentLevel = iIndentLevel + 1
            If t.IsCaseStatement() Then iIndentLevel = iIndentLevel + 1
            If t.IsDefaultStatement() Then iIndentLevel = iIndentLevel + 1
            If t.IsCaseEndingStatement() Then iIndentLevel = iIndentLevel - 1
            tgtPrev = t
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the collection by following the chain of next target lines from the first one, then renumbers
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub PackLines()
        Dim new_colln As New TargetLineCollection
        ' Only lines reachable through NextTargetLine from the first line survive. The links
        ' themselves are kept, not rebuilt.
        Dim t As TargetLine = DirectCast(First(), TargetLine)
        Do While Not IsNothing(t)
            new_colln.Add(t)
            t = t.NextTargetLine
        Loop
        Contents = new_colln.Contents
        Renumber()
    End Sub
End Class
