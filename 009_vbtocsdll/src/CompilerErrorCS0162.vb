''' <summary>
''' When the dead-code setting is on, comments out unreachable code from the reported line until the
''' enclosing block closes. Each commented line's logical line is flagged dead.
''' Conditional-compilation and label lines are left as they are so the structure stays intact.
''' </summary>
Public NotInheritable Class CompilerErrorCS0162
    Inherits CompilerErrorCommentOutLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Overrides Function FixLine() As String

        If Not ApplicationSettings.CommentOutDeadCode Then
            Return MyBase.FixLine
        End If

        Dim depth As Integer = 0
        Dim currentLine As TargetLine = TargetLine

        ' depth counts braces opened after the start. A closing brace without a matching opener
        ' drops it below zero and stops the loop before that brace is commented, so in "x; { y; }
        ' }" the final brace stays live.
        While depth >= 0 AndAlso Not IsNothing(currentLine)
            If Not currentLine.IsConditionalCompilationStatement AndAlso Not currentLine.IsLabelStatement Then
                currentLine.Text = "//" + currentLine.Text

                Dim l As LogicalLine = currentLine.LogicalLine
                If Not IsNothing(l) Then
                    l.IsDead = True
                End If
            End If

            currentLine = currentLine.NextTargetLine
            If currentLine.IsStartingBracket Then
                depth += 1
            ElseIf currentLine.IsEndingBracket Then
                depth -= 1
            End If
        End While

        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Unreachable_code_commented_out)

        Return MyBase.FixLine
    End Function

    Overrides Function ErrorNumber() As String
        Return "CS0162"
    End Function

End Class
