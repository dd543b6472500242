''' <summary>
''' Handles error CS0138 by recording the import named in the error text as deleted, adding a
''' conversion note about a using directive that refers to a class, and then returning the base
''' class's commented-out line.
''' </summary>
Public NotInheritable Class CompilerErrorCS0138
    Inherits CompilerErrorCommentOutLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function ErrorNumber() As String
        Return "CS0138"
    End Function
    Public Overrides Function FixLine() As String
        ' The import named by the eleventh word of the error text is added to DeletedImportNames.
        VBFile.DeletedImportNames.Add(ImportName)
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Using_directive_referring_to_class_commented_out)
        ' The import is recorded and the note inserted before the base class builds the returned
        ' line.
        Return MyBase.FixLine()
    End Function
    Private Function ImportName() As String
        Return ErrorTextWord(10)
    End Function
End Class
