' Handles an unused private field (CS0169) by making it protected, or by prefixing "//" when the
' line has no "private ". A matching conversion note is added either way.
Option Strict On
Option Explicit On 

Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0169
	Inherits CompilerError

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Public Overrides Function FixLine() As String

		Dim trimmedLine As String

		trimmedLine = Trim(LineText())
		Dim IPos As Integer
		IPos = InStr(trimmedLine, "private ")

		If IPos = 0 Then
			Fixed = True
			InsertConversionNote(ConversionNoteType.Unused_private_field_commented_out)
			Return "//" & LineText()
		End If

		' The first "private " (eight characters) is replaced in the trimmed line, so "private int
		' count;" becomes "protected int count;" and the original indentation is lost.
		trimmedLine = Left(trimmedLine, IPos - 1) & "protected " & Mid(trimmedLine, IPos + 8)
		InsertConversionNote(ConversionNoteType.Unused_private_field_changed_to_protected)
		Fixed = True
		Return trimmedLine
	End Function

	Public Overrides Function ErrorNumber() As String
		Return "CS0169"
	End Function

End Class
