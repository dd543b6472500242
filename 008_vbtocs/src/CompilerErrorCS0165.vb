' Handles CS0165, use of an unassigned local, by giving the variable's declaration a default value
' through CreateDefaultValue and reconverting that line. A conversion note records the line's text
' before and after. The name is the fifth word of the error text, compared case-insensitively.
' Three searches run in order, and each returns at its first success. The first follows references
' on the error line to their defining token, the second walks back over earlier logical lines, and
' the third looks for a "returnValue" declaration ending the enclosing function.
Option Strict On
Option Explicit On 

Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0165
	Inherits CompilerError

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Public Overrides Function FixLine() As String

		Dim currentLine As LogicalLine
		Dim name As String

		currentLine = TargetLine.LogicalLine
		name = VarName.ToUpper

		Dim line As LogicalLine

		Dim referencingTerm As Term
		Dim definingToken As VariableNameToken
		Dim definition As VariableDefinition
		Dim beforeLine As String

		' A term matches when its g value equals the name. The match counts only when its
		' Definition is a variable name token on a declaration line; otherwise the scan continues.
		For Each currentToken As Token In currentLine.Tokens.Contents
			If currentToken.IsIdentifierReferenceToken Then

				For Each referencingTerm In CType(currentToken, IdentifierToken).Terms.Contents

					If referencingTerm.g.ToUpper = name Then
						If Not IsNothing(referencingTerm.Definition) AndAlso referencingTerm.Definition.IsVariableNameToken Then
							definingToken = CType(referencingTerm.Definition, VariableNameToken)
							line = definingToken.LogicalLine
							beforeLine = line.TargetLineText().Trim
							definition = CType(definingToken.Definition, VariableDefinition)
							definition.CreateDefaultValue()
							If line.IsVariableDeclarationLine Then
								line.File.TargetLines.ReconvertLogicalLine(line)
								Fixed = True
								InsertConversionNote(ConversionNoteType.Local_variable_assigned_default_value, line.File.Id, line.Project.Id, line.TargetLineNbr, beforeLine, line.TargetLineText.Trim, line.OriginalLineNumber, line.PhysicalLine.Text.Trim)
								Return MyBase.FixLine()
							End If
						End If
					End If

				Next
			End If
		Next

		' With no earlier logical line the backward walk is skipped; the failure is reported and
		' the base FixLine is used.
		If IsNothing(currentLine.PreviousLogicalLine) Then
			ErrorFixingCompilerError("Cannot find variable definition for " & VarName() & " in CompilerErrorCS0165. ")
			Return MyBase.FixLine()
		End If

		' The walk goes backward until a named aggregate line, checking every definition on each
		' variable declaration line. The first definition whose name matches gets the default
		' value.
		While Not currentLine.IsNamedAggregateLogicalLine
			If currentLine.IsVariableDeclarationLine Then
				Dim variableDeclaration As VariableDeclarationLine
				variableDeclaration = CType(currentLine, VariableDeclarationLine)
				For Each definition In variableDeclaration.Definitions.Contents
					If CType(definition.Name, IdentifierToken).Value.ToUpper = VarName.ToUpper Then
						beforeLine = currentLine.TargetLineText().Trim()
						definition.CreateDefaultValue()
						currentLine.File.TargetLines.ReconvertLogicalLine(currentLine)
						Fixed = True
						InsertConversionNote(ConversionNoteType.Local_variable_assigned_default_value, currentLine.File.Id, currentLine.Project.Id, currentLine.TargetLineNbr, beforeLine, currentLine.TargetLineText.Trim, currentLine.OriginalLineNumber, currentLine.PhysicalLine.Text.Trim)
						Return MyBase.FixLine()
					End If
				Next
			End If

			' When no previous logical line exists, the walk continues from the logical line of
			' the target line just before this line's first target line. Any exception there ends
			' the walk.
			If IsNothing(currentLine.PreviousLogicalLine()) Then
				Dim firstTargetLine As TargetLine
				Try
					firstTargetLine = CType(currentLine.TargetLines()(0), TargetLine)
					currentLine = firstTargetLine.PreviousTargetLine.LogicalLine
				Catch
					currentLine = Nothing
				End Try
			Else
				currentLine = currentLine.PreviousLogicalLine
			End If
			If IsNothing(currentLine) Then Exit While
		End While

		' A non-Nothing line here means the walk stopped on a named aggregate line, and this
		' branch needs it to be a function line. A last target line reading "<type> returnValue;"
		' is rewritten to "<type> returnValue = <default>;", with the default from
		' DefaultValueForType.
		If VarName() = "returnValue" AndAlso Not IsNothing(currentLine) AndAlso currentLine.IsFunctionLine Then
			Dim funcLine As FunctionLine
			' Maybe there's an existing decl for returnValue that convert deleted
			funcLine = CType(currentLine, FunctionLine)

			Dim lastLine As TargetLine
			lastLine = CType(funcLine.TargetLines.Last, TargetLine)
			If StripWhitespace(lastLine.Text()) = CType(funcLine.Type, IVBConverterObject).ToTargetLanguage("") & " returnValue;" Then
				beforeLine = lastLine.Text().Trim
				lastLine.Text = CType(funcLine.Type, IVBConverterObject).ToTargetLanguage("") & " returnValue = " & DefaultValueForType(CType(funcLine.Type, IVBConverterObject).ToTargetLanguage("")) & ";"
				Fixed = True
				InsertConversionNote(ConversionNoteType.Local_variable_assigned_default_value, currentLine.File.Id, currentLine.Project.Id, currentLine.TargetLineNbr, beforeLine, lastLine.Text.Trim, currentLine.OriginalLineNumber, currentLine.PhysicalLine.Text.Trim)
				Return MyBase.FixLine()
			End If
		End If
		Return MyBase.FixLine()
	End Function

	Private Function VarName() As String
		Return ErrorTextWord(5)
	End Function

	Public Overrides Function ErrorNumber() As String
		Return "CS0165"
	End Function

	Protected Overrides Function ForceFix() As Boolean
		Return True
	End Function

End Class
