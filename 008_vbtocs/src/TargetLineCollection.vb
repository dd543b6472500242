Public NotInheritable Class TargetLineCollection

    Inherits VBConverterObjectCollection

    Public Sub New()

    End Sub

    Public Overloads Sub Add(ByVal t As TargetLine)

        Me.Contents.Add(t)

    End Sub

    Public Overloads Sub Add(ByVal text As String, Optional ByVal l As LogicalLine = Nothing)

        Dim lines() As String
        ' Each CRLF-separated piece becomes its own target line, all pointing at l. For example,
        ' "a" & vbCrLf & "b" adds two lines, and empty text still adds one empty line.
        lines = Split(text, vbCrLf)
        Dim s As String
        For Each s In lines
            Dim t As New TargetLine(s, l)
            Me.Contents.Add(t)
        Next

    End Sub

    ' Recreates the target lines for a logical line, substituting both the old and new
    ' text of the logical line.  Returns true if there is valid text to display.
    Public Function ReconvertLogicalLine(ByVal l As LogicalLine) As Boolean

        ' Go through all TargetLines.  Substitute.

        Try

            ' Build a new collection, rather than modifying the existing collection,
            ' because I am concerned about the behavior of enumerators when removing
            ' items from a collection.
            Dim newTargetLines As New TargetLineCollection
            Dim currentLine As TargetLine
            Dim substituted As Boolean
            Dim oldLinesToDrop As Integer
            substituted = False
            For Each currentLine In Me.Contents
                If Not IsNothing(currentLine.LogicalLine) Then
                    If currentLine.LogicalLine Is l Then
                        ' The first target line of l gets the new text, which may expand to
                        ' several lines; each line after its first replaces the next old line of l.
                        ' Any later lines of l keep their old text but lose their link to l, so l
                        ' maps only to the new lines.
                        If Not substituted Then
                            ' Get the new target text by passing an argument of "" instead of adding a label.
                            ' Also, pass in the logical line reference so the target line points to the logical line.
                            Dim newText As String = l.ToTargetLanguage("")
                            newTargetLines.Add(newText, l)
                            oldLinesToDrop = Split(newText, vbCrLf).Length - 1
                            substituted = True
                        ElseIf oldLinesToDrop > 0 Then
                            oldLinesToDrop = oldLinesToDrop - 1
                        Else
                            newTargetLines.Add(currentLine.Text, Nothing)
                        End If
                    Else
                        newTargetLines.Add(currentLine)
                    End If
                Else
                    newTargetLines.Add(currentLine)
                End If
            Next
            ' The new collection is linked and renumbered before its contents replace these.
            newTargetLines.SetPrevNext()
            Me.Contents = newTargetLines.Contents
            Return substituted

        Catch ex As System.Exception

            HandleException(ex)
            Return False

        End Try


    End Function


    Public Sub Renumber()

        Const enuminc As Integer = 1
        Dim enumval As Integer = 0

        ' This hashtable keeps a running record of the lowest line number for each
        ' logical line.
        Dim logicalMap As New System.Collections.Hashtable
        Dim previousLine As LogicalLine
        Dim currentLine As TargetLine
        Dim mappedLine As LogicalLine

        For Each currentLine In Me.Contents
            enumval = enumval + enuminc
            ' Numbering starts at 1 and follows collection order.
            currentLine.LineNumber = enumval

            ' Update the hashtable for associating line numbers with logical lines.
            previousLine = currentLine.LogicalLine
            If Not previousLine Is Nothing Then
                If logicalMap.ContainsKey(previousLine) Then
                    If enumval < CInt(logicalMap(previousLine)) Then
                        logicalMap(previousLine) = enumval
                    End If
                Else
                    logicalMap.Add(previousLine, enumval)
                End If
            End If
        Next

        ' Go through the logical map, and update the Logical Line target line numbers.
        For Each mappedLine In logicalMap.Keys
            mappedLine.TargetLineNbr = CInt(logicalMap(mappedLine))
        Next

    End Sub

    Public Sub SetPrevNext()

        Me.TrimToSize()
        Dim current As TargetLine
        Dim count As Integer
        Dim i As Integer
        Dim previousLine As TargetLine = Nothing


        count = Me.ContentsCount()

        For i = 0 To count - 1

            current = CType(Me.Contents(i), TargetLine)
            If i > 0 Then
                ' This is not the first record.
                current.PreviousTargetLine = CType(Me.Contents(i - 1), TargetLine)
            End If
            If i < count - 1 Then
                ' This is not the last record.
                current.NextTargetLine = CType(Me.Contents(i + 1), TargetLine)
            End If

        Next

        ' fix the line numbers
        Renumber()


    End Sub

    Public Sub PackLines()

        Dim newCollection As New TargetLineCollection
        Dim line As TargetLine

        ' Order comes from following NextTargetLine from the first line. Lines not reachable from
        ' it are dropped.
        line = CType(Me.First, TargetLine)
        While Not IsNothing(line)
            newCollection.Add(line)
            line = line.NextTargetLine
        End While

        ' Reset the contents
        Me.Contents = newCollection.Contents
        Renumber()

    End Sub

    Public Sub FormatLines()

        Dim lev As Integer
        lev = 0

        Dim target As String
        Dim previousLine As TargetLine = Nothing

        Dim line As TargetLine

        For Each line In Me.Contents

            target = Trim(line.Text)
            target = StripWhitespace(target)

            ' Closing lines are dedented before indenting, so they align with the line that opened
            ' the block.
            If line.IsEndingBracket() Then lev -= 1
            If line.IsEndSelectStatement Then lev -= 1

            Dim ownerLine As LogicalLine
            ownerLine = line.LogicalLine
            Dim isDead As Boolean = False
            If Not ownerLine Is Nothing Then
                isDead = ownerLine.IsDead
            End If

            ' Label lines are written without indentation and are never commented out.
            If Not line.IsLabelStatement Then
                If isDead Then
                    If target.Length > 2 Then
                        ' The first two characters are dropped and the rest is re-indented, so the
                        ' "//" comes before the tabs. At level 2, "//x = 1" becomes "//" & vbTab &
                        ' vbTab & "x = 1".
                        target = StripWhitespace(Mid(target, 3))
                    Else
                        target = ""
                    End If
                    For i As Integer = 0 To lev - 1
                        target = vbTab + target
                    Next
                    target = "//" + target
                Else
                    For i As Integer = 0 To lev - 1
                        target = vbTab + target
                    Next
                End If
            End If

            If Not previousLine Is Nothing Then
                If previousLine.IsIfStatement OrElse previousLine.IsElseStatement Then
                    ' This is in response to } else {
                    If Not line.IsStartingBracket Then
                        ' A brace-less body line after if or else gets one extra tab.
                        target = vbTab + target
                    End If
                End If
            End If

            line.Text = target

            ' The level rises only after this line is written, so the opening line stays at the
            ' outer level.
            If line.IsStartingBracket OrElse line.EndsWithStartingBracket Then lev += 1
            If line.IsCaseStatement Then lev += 1
            If line.IsDefaultStatement Then lev += 1

            ' I've tried to throw this in wherever appropriate.
            If line.IsCaseEndingStatement Then lev -= 1
            previousLine = line

        Next

    End Sub

End Class
