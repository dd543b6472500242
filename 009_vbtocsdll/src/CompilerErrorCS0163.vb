''' <summary>
''' Ends a switch section that falls through by adding a `break;` after the last line of the case
''' block named in the error text. The label is read from the message, and the following target
''' lines are scanned for a matching `default` or `case` line at the starting nesting level. The
''' block found there has the new line linked in after its end, and the list is repacked.
''' </summary>
Public NotInheritable Class CompilerErrorCS0163
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Overrides Function FixLine() As String
        Dim label As String = LabelName()
        Dim searchTargetLine As TargetLine = TargetLine.NextTargetLine.NextTargetLine
        Dim depth As Integer = 0

        While Not IsNothing(searchTargetLine)

            If searchTargetLine.IsStartingBracket Then
                depth = depth + 1
            End If

            If searchTargetLine.IsEndingBracket Then
                depth = depth - 1
            End If

            ' Requiring depth 0 ignores labels inside nested blocks, such as an inner switch.
            If searchTargetLine.IsDefaultStatement AndAlso _
              label = "default:" AndAlso depth = 0 Then
                Exit While
            End If

            ' For the label "case 3:", Right drops the first four characters to leave " 3:", which
            ' is trimmed to "3:" and must equal the line's second word.
            If searchTargetLine.IsCaseLine AndAlso _
              Left(label, 4) = "case" AndAlso depth = 0 AndAlso _
              searchTargetLine.SecondWord = Trim(Right(label, label.Length - 4)) Then
                Exit While
            End If

            searchTargetLine = searchTargetLine.NextTargetLine

        End While

        ' The scan ran off the end of the list without a match, so the failure is reported and
        ' nothing is changed.
        If IsNothing(searchTargetLine) Then
            ErrorFixingCompilerError("Couldn't Find Label Line " & LabelName() & " in CS0163")
            Return MyBase.FixLine
        End If


        Dim caseBlock As ArrayList = searchTargetLine.FindCaseBlock

        If IsNothing(caseBlock) Then
            ErrorFixingCompilerError("Couldn't Get Case Block for Label Line " & LabelName() & " in CS0163")
            Return MyBase.FixLine
        End If

        Dim endOfCaseBlock As TargetLine = CType(caseBlock.Item(caseBlock.Count - 1), TargetLine)

        ' The break shares the logical line of the block's last line, so it is regenerated and
        ' reported together with that line.
        Dim newLine As New TargetLine("break;", endOfCaseBlock.LogicalLine)

        newLine.NextTargetLine = endOfCaseBlock.NextTargetLine
        newLine.PreviousTargetLine = endOfCaseBlock
        endOfCaseBlock.NextTargetLine.PreviousTargetLine = newLine
        endOfCaseBlock.NextTargetLine = newLine
        VBFile.TargetLines.PackLines()

        Fixed = True
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Break_inserted)

        Return MyBase.FixLine
    End Function

    ''' <summary>
    ''' Strips parentheses from word 8 of the error text so it can be compared with "default:" or a
    ''' "case" prefix.
    ''' </summary>
    Private Function LabelName() As String
        Dim s As String = ErrorTextWord(8)
        s = Replace(s, "(", "")
        s = Replace(s, ")", "")
        Return s
    End Function

    Overrides Function ErrorNumber() As String
        Return "CS0163"
    End Function

End Class
