' When CommentOutDeadCode is on, handles unreachable code (CS0162) by prefixing "//" to lines from
' the error line onward, marking their logical lines IsDead and adding a conversion note. When it
' is off, only the base FixLine runs. Conditional compilation and label lines are passed over
' unchanged.
Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0162
	Inherits CompilerErrorCommentOutLine

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Public Overrides Function FixLine() As String
		Dim depth As Integer
		Dim t As TargetLine
		Dim tLogical As LogicalLine

		If Not ApplicationSettings.CommentOutDeadCode Then Return MyBase.FixLine

		depth = 0
		t = TargetLine
		' Depth is updated after moving to the next line, so the walk ends on a closing brace that
		' takes depth below zero, and that brace is never commented out.
		Do While (depth >= 0) AndAlso Not IsNothing(t)
			If Not t.IsConditionalCompilationStatement AndAlso Not t.IsLabelStatement Then
				t.Text = "//" & t.Text
				tLogical = t.LogicalLine
				If Not IsNothing(tLogical) Then
					tLogical.IsDead = True
				End If
			End If
			t = t.NextTargetLine
			If t.IsStartingBracket Then
				depth = depth + 1
			ElseIf t.IsEndingBracket Then
				depth = depth - 1
			End If
		Loop

		InsertConversionNote(ConversionNoteType.Unreachable_code_commented_out)
		Return MyBase.FixLine

	End Function

	Public Overrides Function ErrorNumber() As String
		Return "CS0162"
	End Function

End Class
