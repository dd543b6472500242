' Handles CS0176, a static member reached through an instance, by replacing the reference at the
' error column with the member name from the error text. MemberName is the second word of that
' text, up to any "(". Its last dotted part is searched for in the identifier at the column; when
' it is absent, the whole identifier is replaced. A conversion note is added either way.
Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0176
	Inherits CompilerError

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Public Overrides Function FixLine() As String

		If LineText() Is Nothing Then Return MyBase.FixLine()

		Dim fixedLine As String
		Dim afterColumn As String
		Dim beforeColumn As String
		Dim holder As String
		Dim mName As String

		Dim ipos As Integer

		Dim parts() As String = Split(MemberName(), ".")

		afterColumn = LineAfterColumn() ' target line
		beforeColumn = LineBeforeColumn() ' target line
		mName = parts(UBound(parts))
		holder = Left(afterColumn, IdentifierLength(afterColumn))
		ipos = InStrLast(holder, mName)
		If ipos = 0 Then
			fixedLine = beforeColumn & MemberName()
			fixedLine = fixedLine & Right(afterColumn, afterColumn.Length - IdentifierLength(afterColumn))
			Fixed = True
			InsertConversionNote(ConversionNoteType.Instance_reference_changed_to_static)
			Return fixedLine
		End If
		' Everything through the last occurrence of that part is replaced, taking InStrLast as
		' 1-based. For member "Module1.Foo" with "obj.Foo(1)" at the column, position 5 leaves
		' "(1)", which gives "Module1.Foo(1)".
		fixedLine = beforeColumn & MemberName() & Right(afterColumn, afterColumn.Length - ipos - parts(UBound(parts)).Length + 1)
		Fixed = True
		InsertConversionNote(ConversionNoteType.Instance_reference_changed_to_static)
		Return fixedLine
	End Function

	Private Function MemberName() As String
		Dim parts() As String
		Dim Holder As String
		Holder = ErrorTextWord(2)
		parts = Split(Holder, "(")
		Return parts(0)
	End Function

	Public Overrides Function ErrorNumber() As String
		Return "CS0176"
	End Function

End Class
