' Handles a case section falling through to another label (CS0163) by inserting "break;" after the
' last line of that label's case block. The label is the eighth word of the error text with
' parentheses removed. Lines are scanned forward from two past the error line while counting
' braces. A missing label or block is reported through ErrorFixingCompilerError and the base
' FixLine is used.
Option Strict On
Option Explicit On

Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0163
	Inherits CompilerError

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Public Overrides Function FixLine() As String
		Dim breakLine As TargetLine
		Dim caseLabel As String
		caseLabel = LabelName()

		Dim endTargetLine As TargetLine

		Dim currentTargetLine As TargetLine

		Dim blockArrayList As ArrayList

		Dim IfCounter As Integer

		currentTargetLine = TargetLine.NextTargetLine.NextTargetLine
		IfCounter = 0
		Do While Not IsNothing(currentTargetLine)
			If currentTargetLine.IsStartingBracket Then IfCounter += 1
			If currentTargetLine.IsEndingBracket Then IfCounter -= 1
			' A case line matches only at depth 0 and only when its second word equals the trimmed
			' label text after "case". So the label "case 2:" matches a line whose second word is
			' "2:".
			If (currentTargetLine.IsDefaultStatement AndAlso caseLabel = "default:" AndAlso IfCounter = 0) OrElse _
					(currentTargetLine.IsCaseLine AndAlso Left(caseLabel, 4) = "case" AndAlso IfCounter = 0 AndAlso currentTargetLine.SecondWord = Trim(Right(caseLabel, caseLabel.Length - 4))) Then
				Exit Do
			End If
			currentTargetLine = currentTargetLine.NextTargetLine
		Loop

		If IsNothing(currentTargetLine) Then
			ErrorFixingCompilerError("Couldn't Find Label Line " & LabelName() & " in CS0163")
			Return MyBase.FixLine()
		End If

		blockArrayList = CType(currentTargetLine, TargetLine).FindCaseBlock
		If IsNothing(blockArrayList) Then
			ErrorFixingCompilerError("Couldn't Get Case Block for Label Line " & LabelName() & " in CS0163")
			Return MyBase.FixLine()
		End If
		endTargetLine = CType(blockArrayList(blockArrayList.Count - 1), TargetLine)
		breakLine = New TargetLine("break;", endTargetLine.LogicalLine)
		' The following line's PreviousTargetLine is set before endTargetLine.NextTargetLine is
		' replaced, since that is the only route to the following line.
		breakLine.NextTargetLine = endTargetLine.NextTargetLine
		breakLine.PreviousTargetLine = endTargetLine
		endTargetLine.NextTargetLine.PreviousTargetLine = breakLine
		endTargetLine.NextTargetLine = breakLine
		VBFile.TargetLines.PackLines()

		Fixed = True
		InsertConversionNote(ConversionNoteType.Break_inserted)

		Return MyBase.FixLine()

	End Function

	Private Overloads Function LabelName() As String
		Dim part As String
		part = ErrorTextWord(8)
		part = Replace(part, "(", "")
		part = Replace(part, ")", "")
		Return part
	End Function

	Public Overrides Function ErrorNumber() As String
		Return "CS0163"
	End Function

End Class
