' Rewrites a C# event subscription flagged CS0123 so that the delegate created after " += new " is
' System.EventHandler, and keeps the handler text after the error column. For example, "b.Click +=
' new Foo(" followed by "OnClick);" becomes "b.Click += new System.EventHandler(OnClick);". Lines
' of any other shape go to the base FixLine.
Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0123
	Inherits CompilerError

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Public Overrides Function FixLine() As String
		Dim beforeColumn As String
		Dim newTarget As String
		Dim IPos As Integer
		beforeColumn = LineBeforeColumn()
		If Right(beforeColumn, 1) <> "(" Then Return MyBase.FixLine()
		IPos = InStr(beforeColumn, " += new ")
		If IPos = 0 Then Return MyBase.FixLine()
		newTarget = Left(beforeColumn, IPos - 1) & " += new System.EventHandler(" & LineAfterColumn()
		' An unchanged line means nothing was rewritten, so the base FixLine handles it instead of
		' this line being marked Fixed.
		If newTarget = LineText() Then Return MyBase.FixLine()
		Fixed = True
		Return newTarget
	End Function

	Public Overrides Function ErrorNumber() As String
		Return "CS0123"
	End Function

End Class
