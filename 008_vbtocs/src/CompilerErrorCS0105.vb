''' <summary>
''' Handles a duplicate using directive by recording a deletion note and letting the comment-out
''' base class remove the line.
''' </summary>
Public NotInheritable Class CompilerErrorCS0105
    Inherits CompilerErrorCommentOutLine

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        ' The note is added before the base class builds the replacement line.
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Duplicate_using_directive_deleted)
        Return MyBase.FixLine()
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0105"
    End Function
End Class
