' Wraps the expression at the error column (CS0151), with its extent taken from ExpressionLength,
' in a conversion call and keeps the rest of the line after it. Case lines go to the base FixLine.
' A line whose logical line is a select line gets System.Convert.ToString(...). Any other line,
' including one with no logical line, gets System.Convert.ToInt32(...) plus a conversion note.
Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0151
	Inherits CompilerError

	Public Sub New()
	End Sub

	Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Public Overrides Function FixLine() As String
		Dim linePart As String
		Dim afterColumn As String
		Dim thisLine As LogicalLine

		linePart = LineBeforeColumn()
		afterColumn = LineAfterColumn()
		If Not IsNothing(TargetLine.LogicalLine) Then
			thisLine = TargetLine.LogicalLine
			If thisLine.IsCaseLine Then
				Return MyBase.FixLine
			ElseIf thisLine.IsSelectLine Then
				linePart = linePart & "System.Convert.ToString(" & Left(afterColumn, ExpressionLength(afterColumn)) & ")" & Right(afterColumn, afterColumn.Length - ExpressionLength(afterColumn))
				Fixed = True
				Return linePart
			End If
		End If
		linePart = linePart & "System.Convert.ToInt32(" & Left(afterColumn, ExpressionLength(afterColumn)) & ")" & Right(afterColumn, afterColumn.Length - ExpressionLength(afterColumn))
		Fixed = True
		InsertConversionNote(ConversionNoteType.Forced_conversion_to_integer)
		Return linePart
	End Function

	Public Overrides Function ErrorNumber() As String
		Return "CS0151"
	End Function

End Class
