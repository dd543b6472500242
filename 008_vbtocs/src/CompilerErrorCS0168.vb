' Handles an unused variable (CS0168) and adds a conversion note in every case. When the text at
' the error column starts with "catch" in any letter case, the line ends there with "catch", so
' "catch (System.Exception ex)" becomes "catch". Other lines go to the base FixLine.
Option Strict On
Option Explicit On 

Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0168
	Inherits CompilerErrorCommentOutLine

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Public Overrides Function FixLine() As String

		Dim beforeColumn As String
		Dim afterColumn As String

		beforeColumn = LineBeforeColumn()
		afterColumn = LineAfterColumn()
		InsertConversionNote(ConversionNoteType.Unreferenced_variable_commented_out)
		If afterColumn.Length >= CStr("CATCH").Length Then
			If Left(afterColumn, CStr("CATCH").Length).ToUpper = "CATCH" Then
				beforeColumn = beforeColumn & "catch"
				Fixed = True
				Return beforeColumn
			End If
		End If
		Return MyBase.FixLine()

	End Function

	Public Overrides Function ErrorNumber() As String
		Return "CS0168"
	End Function

End Class
