' Handles a duplicate case label (CS0152) by commenting out lines from the error line onward and
' adding a conversion note.
Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0152
	Inherits CompilerErrorCommentOutLine

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Public Overrides Function FixLine() As String
		Dim t As TargetLine
		Dim depth As Integer

		t = TargetLine
		' Braces are counted so nested blocks are passed through. The walk stops at a case or
		' default line at depth 0, or at a closing brace that takes depth below zero, which stays
		' intact. If the error line is itself such a label at depth 0, nothing is commented out
		' here.
		Do While (depth >= 0) AndAlso Not IsNothing(t)
			If t.IsStartingBracket Then
				depth = depth + 1
			End If
			If t.IsEndingBracket Then
				depth = depth - 1
			End If

			If depth = 0 AndAlso (t.IsCaseStatement OrElse t.IsDefaultStatement) Then
				Exit Do
			End If

			If depth >= 0 Then t.CommentOutLine()
			t = t.NextTargetLine
		Loop
		InsertConversionNote(ConversionNoteType.Case_block_commented_out)
		Return MyBase.FixLine()
	End Function

	Public Overrides Function ErrorNumber() As String
		Return "CS0152"
	End Function

	Protected Overrides Function ForceFix() As Boolean
		Return True
	End Function

End Class
