' Adds a conversion note that an unreferenced label (CS0164) was commented out, then defers to the
' CompilerErrorCommentOutLine FixLine.
Option Strict On
Option Explicit On

Imports System.CodeDom.Compiler

Public Class CompilerErrorCS0164
	Inherits CompilerErrorCommentOutLine

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Public Overrides Function ErrorNumber() As String
		Return "CS0164"
	End Function

	Public Overrides Function FixLine() As String
		InsertConversionNote(ConversionNoteType.Unreferenced_label_commented_out)
		Return MyBase.FixLine
	End Function
End Class
