''' <summary>
''' Handles a duplicate using directive (CS0105) by recording a Duplicate_using_directive_deleted
''' note first and then returning whatever the inherited CompilerErrorCommentOutLine FixLine
''' produces.
''' </summary>
Public NotInheritable Class CompilerErrorCS0105
	Inherits CompilerErrorCommentOutLine

	Sub New()
	End Sub
	Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub
	Public Overrides Function FixLine() As String
		InsertConversionNote(ModConversionNoteType.ConversionNoteType.Duplicate_using_directive_deleted)
		Return MyBase.FixLine()
	End Function
	Public Overrides Function ErrorNumber() As String
		ErrorNumber = "CS0105"
	End Function
End Class
