' Resolves a duplicate local declaration (CS0128) by renaming the first variable declared on the
' error line and every reference to it. The rename happens in the parsed model: the identifier
' token's Value and each Term's TermRenamed are set. ReconvertLogicalLine then regenerates the
' target text of the declaration and of each referencing line. If any cast or lookup throws, a
' line without "=" is commented out. A line with "=" is cut to the text from its first space
' onward, so "int x = 5;" becomes the assignment " x = 5;".
Option Strict On
Option Explicit On 

Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0128
	Inherits CompilerError

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Public Overrides Function FixLine() As String
		Try
			Dim textTerm As Term
			Dim varDef As VariableDefinition
			Dim name As String
			Dim referencingTerm As Term

			varDef = CType(CType(LogicalLine(), VariableDeclarationLine).Definitions.Item(0), VariableDefinition)

			name = RenameVariable(CType(varDef.Name, IdentifierToken).Value)

			CType(varDef.Name, IdentifierToken).Value = name
			textTerm = CType(varDef.Name.Terms(0), Term)
			textTerm.TermRenamed = name

			LogicalLine().ReconvertLogicalLine()

			For Each referencingTerm In varDef.Name.References.Contents
				referencingTerm.TermRenamed = name
				referencingTerm.LogicalLine.ReconvertLogicalLine()
			Next

			Fixed = True
			Return MyBase.FixLine
		Catch ex As System.Exception
			Dim ccp As String
			ccp = LineAfterColumn()
			Fixed = True
			If InStr(ccp, "=") = 0 Then
				Return "// " & LineText()
			Else
				Dim spacePos As Integer
				spacePos = InStr(LineText, " ")
				ccp = Mid(LineText, spacePos)
				Return ccp
			End If
		End Try
	End Function

	''' <summary>
	''' Increments a numeric suffix after the last underscore, or appends "_1" when there is none:
	''' "total" gives "total_1", "total_1" gives "total_2", and "a_b" gives "a_b_1".
	''' </summary>
	Private Overloads Function RenameVariable(ByVal varName As String) As String
		Dim nameParts() As String
		Dim part As String
		Dim Counter As Integer
		If varName Like "*_*" Then
			nameParts = Split(varName, "_")
			If UBound(nameParts) = 0 Then
				Return varName & "_1"
			End If
			If IsNumeric(nameParts(UBound(nameParts))) Then
				nameParts(UBound(nameParts)) = CStr(CInt(nameParts(UBound(nameParts))) + 1)
				For Counter = 0 To UBound(nameParts) Step 1
					If Counter > 0 Then part = part & "_"
					part = part & nameParts(Counter)
				Next
				Return part
			Else
				Return varName & "_1"
			End If
		Else
			Return varName & "_1"
		End If
	End Function

	Public Overrides Function ErrorNumber() As String
		Return "CS0128"
	End Function

	Protected Overrides Function ForceFix() As Boolean
		Return True
	End Function

End Class
