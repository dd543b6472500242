' Handles CS0149 mostly by turning parenthesised indexing into square brackets. The text from the
' error column is tried against several shapes in order, and the first match produces the returned
' line. The shapes are: a doubled "()()" after new, a parenthesised expression followed by a
' parenthesised index, and an identifier followed by a parenthesised expression. An identifier not
' followed by "(" goes to the base FixLine.
Option Strict On
Option Explicit On 

Imports System.CodeDom.Compiler
Imports System.Text.RegularExpressions

Public NotInheritable Class CompilerErrorCS0149
	Inherits CompilerError

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Public Overrides Function FixLine() As String

		Dim expressionPart, parenCheck As String
		Dim beforeParenIdentifierLength As Integer
		Dim beforeColumn, afterColumn As String

		beforeColumn = LineBeforeColumn()
		afterColumn = LineAfterColumn()

		parenCheck = "^[a-zA-Z_]{1}[a-zA-Z0-9_\(\)\.]+[\(\)]{1}"
		Dim r As Regex
		r = New Regex(parenCheck)

		' A candidate with the last two characters of the leading name dropped, so "obj.Items()"
		' reads "obj.Items", is passed to AddAvailableLine. beforeColumn keeps this candidate text
		' for the rewrites below.
		If r.IsMatch(afterColumn) Then
			Dim m As Match = r.Match(afterColumn)
			beforeColumn = beforeColumn & Left(afterColumn, m.Length - 2) & Right(afterColumn, afterColumn.Length - m.Length)
			AddAvailableLine(beforeColumn)
		End If

		If afterColumn Like "new *()()*" Then
			afterColumn = TargetLineReplace(afterColumn, "()()", "()")
			beforeColumn = beforeColumn & afterColumn
			Fixed = True
			Return beforeColumn
		End If

		beforeParenIdentifierLength = IdentifierLength(afterColumn)
		If beforeParenIdentifierLength = 0 _
				AndAlso Left(afterColumn, 1) = "(" Then
			' Taking FindMatchingRightParen's result as a zero-based index, "(arr)(2)" has its
			' second pair of parentheses replaced in place, giving "(arr)[2]".
			Dim parenLen As Integer
			parenLen = FindMatchingRightParen(afterColumn, 0)
			If parenLen > 1 AndAlso Mid(afterColumn, parenLen + 2, 1) = "(" Then
				Dim bracketMatch As Integer
				bracketMatch = FindMatchingRightParen(afterColumn, parenLen + 1)
				If bracketMatch > parenLen + 1 Then
					Mid(afterColumn, parenLen + 2, 1) = "["
					Mid(afterColumn, bracketMatch + 1, 1) = "]"
					beforeColumn = beforeColumn & afterColumn
					Fixed = True
					Return beforeColumn
				End If
			End If
		End If

		' For "arr(i) = 5;" the identifier "arr" is kept, the expression "i" becomes "[i]", and
		' the text after its closing parenthesis is appended, giving "arr[i] = 5;". When
		' ExpressionLength finds no expression, as in "f() = 1", the parentheses are just dropped.
		expressionPart = Right(afterColumn, afterColumn.Length - beforeParenIdentifierLength)
		If Left(expressionPart, 1) <> "(" Then Return MyBase.FixLine()
		expressionPart = Right(expressionPart, expressionPart.Length - 1)
		beforeColumn = beforeColumn & Left(afterColumn, beforeParenIdentifierLength)

		beforeParenIdentifierLength = ExpressionLength(expressionPart)
		If beforeParenIdentifierLength > 0 Then
			beforeColumn = beforeColumn & "["
			beforeColumn = beforeColumn & Left(expressionPart, beforeParenIdentifierLength) & "]"
		End If

		beforeColumn = beforeColumn & Right(expressionPart, expressionPart.Length - beforeParenIdentifierLength - 1)
		Fixed = True
		Return beforeColumn
	End Function

	Public Overrides Function ErrorNumber() As String
		Return "CS0149"
	End Function

End Class
