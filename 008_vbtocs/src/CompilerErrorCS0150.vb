Imports System.CodeDom.Compiler

''' <summary>
''' Handles CS0150 (constant value expected).
''' </summary>
Public NotInheritable Class CompilerErrorCS0150
	Inherits CompilerError

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Public Overrides Function FixLine() As String
		Dim linePart As String
		Dim newText As String
		Dim afterColumn As String
		Dim beforeColumn As String
		Dim afterColumnWord As String
		Dim afterColumnWordUpper As String

		' An empty array initializer is dropped so the size need not be constant: "new int[n] {
		' };" becomes "new int[n] ;".
		If LineText.TrimEnd Like "*" & "{ };" Then
			Fixed = True
			Return Left(LineText.TrimEnd, LineText.TrimEnd.Length - 4) & ";"
		End If

		beforeColumn = LineBeforeColumn()
		afterColumn = LineAfterColumn()
		' First check for the special case: converting Convert.ToInt32(Bool expression) to Integer
		' In VB6, a Bool used as an Integer has value -1 (vbTrue) or 0 (vbFalse). So the converter
		' wraps boolean expressions in Convert.ToInt32() when converting them to integers, which works
		' for bools and converts to 0 or 1 since .NET Convert.ToInt32() handles bools that way
		afterColumnWord = Left(afterColumn, ExpressionLength(afterColumn))
		afterColumnWordUpper = afterColumnWord.ToUpper
		' The comparison is upper-cased, so any casing of the call folds to 1 or 0.
		If afterColumnWordUpper = "SYSTEM.CONVERT.TOINT32(TRUE)" Then
			newText = "1"
		ElseIf afterColumnWordUpper = "SYSTEM.CONVERT.TOINT32(FALSE)" Then
			newText = "0"
		Else
			newText = afterColumnWord
		End If
		linePart = beforeColumn & newText
		linePart = linePart & Right(afterColumn, afterColumn.Length - afterColumnWord.Length)
		' Fixed is set only when a literal replaced the call; otherwise the line comes back
		' unchanged.
		If newText <> afterColumnWord Then Fixed = True
		Return linePart
	End Function

	Public Overrides Function ErrorNumber() As String
		Return "CS0150"
	End Function

End Class
