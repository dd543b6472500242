' Handles CS0161, a function where not every path returns a value, by inserting "return
' <default>;" as a new target line just before the function's end line. The type is the last word
' before the error column, so "public int " gives "int". When that is empty on a property getter,
' the containing property's converted type is used instead. DefaultValueForType supplies the
' value. If FindEndOfFunction finds no end line, nothing is inserted.
Option Strict On
Option Explicit On 

Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0161
	Inherits CompilerError

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Public Overrides Function FixLine() As String
		Dim endLine As TargetLine
		Dim newTargetLine As String
		Dim newTargetRecord As TargetLine
		Dim targetWords() As String
		Dim targetType As String

		targetWords = Split(Trim(LineBeforeColumn()), " ")
		targetType = StripWhitespace(targetWords(UBound(targetWords)))
		If targetType = "" Then
			If TargetLine.LogicalLine.IsPropertyGetLine Then
				targetType = CType(TargetLine.LogicalLine.ContainingPropertyLine.Type, IVBConverterObject).ToTargetLanguage("")
			End If
		End If
		newTargetLine = "return " & DefaultValueForType(targetType) & ";"
		endLine = TargetLine.FindEndOfFunction
		If IsNothing(endLine) Then Return MyBase.FixLine

		newTargetRecord = New TargetLine(newTargetLine, endLine.LogicalLine)
		' The new line's own links are set first, and endLine.PreviousTargetLine is overwritten
		' last, because it is the only route to the old previous line.
		newTargetRecord.NextTargetLine = endLine
		newTargetRecord.PreviousTargetLine = endLine.PreviousTargetLine
		endLine.PreviousTargetLine.NextTargetLine = newTargetRecord
		endLine.PreviousTargetLine = newTargetRecord
		VBFile.TargetLines.PackLines()
		Fixed = True
		InsertConversionNote(ConversionNoteType.Return_inserted)
		Return MyBase.FixLine()
	End Function

	Public Overrides Function ErrorNumber() As String
		Return "CS0161"
	End Function

End Class
