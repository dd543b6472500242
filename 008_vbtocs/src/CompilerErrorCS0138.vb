' Comments out a using directive that names a class (CS0138). Before the base FixLine runs, it
' records the tenth word of the error text in the file's DeletedImportNames and inserts a
' conversion note.
Imports System.CodeDom.Compiler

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
		VBFile.DeletedImportNames.Add(ImportName)
		InsertConversionNote(ConversionNoteType.Using_directive_referring_to_class_commented_out)
		Return MyBase.FixLine()
	End Function

	Private Overloads Function ImportName() As String
		Return ErrorTextWord(10)
	End Function

End Class
