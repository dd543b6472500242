Public NotInheritable Class CompilerErrorCS0102
    Inherits CompilerErrorCommentOutLine
    'CS0102: The type `System.InvalidOperationException' already contains a definition for `UnhandledException'
    'This error needs to be on the type that is defined after and the fix for it consists of commenting out the 
    'entire type or routine created after.
    'I wasn't able to sort out how to do this offline and this type has only occured 25 times out of 450,000 errors
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' If the line after the error opens with "{", the whole braced block is commented out, with
    ''' nested braces counted until they balance.
    ''' </summary>
    Public Overrides Function FixLine() As String
        'comment out type
        Dim nextLine As TargetLine = TargetLine.NextTargetLine 'this sucessfuly converted and the data should be complete
        If nextLine.IsStartingBracket Then 'was the { copied over?
            Dim bracketCount As Integer = 1
            nextLine.CommentOutLine()
            ' A line that both opens and closes counts as zero. Every line visited, including the
            ' closing one, is commented out.
            While bracketCount <> 0
                nextLine = nextLine.NextTargetLine
                If nextLine.IsStartingBracket Then bracketCount += 1
                If nextLine.IsEndingBracket Then bracketCount -= 1
                nextLine.CommentOutLine()
            End While
        End If
        'the error could also occur in a variable definition but not sure that CompileTargetFile and insert Types don't return such
        'declarations in 2 distinct targetFile of this logicalType
        Me.Fixed = True
        ' The note goes in before the base class handles the error line itself.
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Duplicate_definition_deleted)
        Return MyBase.FixLine()

    End Function

    Private Function ReferenceName() As String
        Return ErrorTextWord(0)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0102"
    End Function

End Class
