' Handles CS0136 by removing the leading identifier, as measured by IdentifierLength, from the
' trimmed line, so a redeclaration such as "int i = 0;" becomes the assignment "i = 0;". If
' nothing that can start an identifier follows, the line comes back unchanged and is not marked
' Fixed.
Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0136
	Inherits CompilerError

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Public Overrides Function FixLine() As String
		Dim part As String
		part = LineText().Trim
		part = Mid(part, IdentifierLength(part) + 1).Trim
		If part.Length = 0 OrElse Not (Char.IsLetter(part(0)) OrElse part(0) = "_"c OrElse part(0) = "@"c) Then Return LineText()
		Fixed = True
		Return part
	End Function

	Private Overloads Function VarName() As String
		Return ErrorTextWord(4)
	End Function

	Public Overrides Function ErrorNumber() As String
		Return "CS0136"
	End Function

End Class
