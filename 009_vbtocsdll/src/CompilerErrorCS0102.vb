''' <summary>
''' Fixes CS0102, a duplicate member name, by commenting out the definition that follows the error
''' line.
''' </summary>
Public NotInheritable Class CompilerErrorCS0102
    Inherits CompilerErrorCommentOutLine

    Public Sub New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
              ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim line As TargetLine

        ' Comment out imediately another reference of the same name.
        ' This is a simple assumption. This can make things go very wrong, because we have no
        ' mechanism to recognize a duplicate definition from its overloading.
        ' For example, a "String Method GetData(ByVal id As Integer)" is not the same thing as
        ' "String Method GetData(ByVal name As String)." that can and must co-exist, even if their
        ' names are the same.
        ' This should be handled the same way as in VarNotFound.
        ' If no one tries to convert that kind of code, then everything will be fine.
        line = TargetLine.NextTargetLine()
        ' Now we comment out the whole region only if the next line starts with a bracket.
        ' If not, we comment only the line itself
        If line.IsStartingBracket() Then
            Dim bracketCount As Integer

            ' The count starts at 1 for the opening bracket. The loop stops at the matching
            ' closing bracket, which is also commented out. A line that both opens and closes a
            ' bracket leaves the count unchanged.
            bracketCount = 1
            line.CommentOutLine()
            While bracketCount <> 0
                line = line.NextTargetLine
                If line.IsStartingBracket Then
                    bracketCount += 1
                End If
                If line.IsEndingBracket Then
                    bracketCount -= 1
                End If
                line.CommentOutLine()
            End While
        End If

        Fixed = True
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Duplicate_definition_deleted)

        ' The error line itself is handled by the base FixLine.
        Return MyBase.FixLine()
    End Function

    Private Function ReferenceName() As String
        Return ErrorTextWord(0)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0102"
    End Function
End Class
