' Handles CS0133, a const given a value that is not constant, by removing the first whole-word
' "const" before the error column. Outside any routine it is replaced with "readonly static", so
' the member stays a static class-level field. Inside a routine it is simply dropped, which leaves
' an ordinary local. Each rewrite adds a conversion note, and a line with no logical line goes to
' the base FixLine.
Option Strict On
Option Explicit On
Imports System.CodeDom.Compiler
Imports System.Text.RegularExpressions

Public NotInheritable Class CompilerErrorCS0133
	Inherits CompilerError

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Public Overrides Function FixLine() As String
		Dim line As LogicalLine
		Dim afterColumn As String
		Dim beforeColumn As String

		afterColumn = LineAfterColumn()
		beforeColumn = LineBeforeColumn()
		line = LogicalLine()
		If Not IsNothing(line) Then
			Dim newLine As String
			Dim enclosingRoutine As RoutineLineAbstract
			enclosingRoutine = line.ContainingRoutineLine
			If IsNothing(enclosingRoutine) Then
				newLine = New Regex("\bconst\b").Replace(beforeColumn, "readonly static", 1) & afterColumn
			Else
				newLine = New Regex("\bconst\b").Replace(beforeColumn, "", 1) & afterColumn
			End If
			Fixed = True
			InsertConversionNote(ConversionNoteType.Const_keyword_removed)
			Return newLine
		End If
		Return MyBase.FixLine
	End Function

	Public Overrides Function ErrorNumber() As String
		Return "CS0133"
	End Function
End Class
