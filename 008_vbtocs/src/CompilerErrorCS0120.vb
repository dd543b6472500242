' Handles CS0120, an instance member reached without an object. It tries four remedies in order:
' commenting out a class-level initializer, then removing the qualifier before the member, then
' making an event or the member's definition static through the line model, and lastly changing
' the case of the first letter after the column.
Option Strict Off
Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0120
	Inherits CompilerError
	
	Public Sub New()
	End Sub
	
	Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub
	
	Public Overrides Function FixLine() As String
		Dim prefix As String = LineBeforeColumn()
		Dim line As String = LineAfterColumn
		If LogicalLine.IsVariableConstantDeclarationLine AndAlso LogicalLine.ContainingRoutineLine Is Nothing Then
			' Only the first = counts, so int x = Foo(); becomes int x ; // = Foo(); and a
			' conversion note is added.
			Dim i As Integer = InStr(LineText, "=")
			Dim s As String
			If i > 0 Then
				s = Left(LineText, i - 1) & "; // " & Mid(LineText, i)
				InsertConversionNote(ConversionNoteType.Non_static_class_initializer_commented_out)
				Fixed = True
				Return s
			End If
		End If
		Dim i0 As Integer = InStr(line.ToUpper, "." & MemberNameLastTerm.ToUpper)
		If i0 > 0 Then
			' With line obj.Member(1) and last term Member, i0 is 4 and l is 3. Since 4 is not
			' above 4, term is empty and the result keeps Member(1).
			Dim l As Integer = IdentifierLengthBackwords(Left(line, i0 - 1))
			Dim term As String
			If i0 > l + 1 Then
				term = Left(line, i0 - l - 1)
			Else
				term = ""
			End If
			Dim s As String = prefix & term & Mid(line, i0 + 1)
			FixMethod = FixMethod.CS0120_Remove_Term
			Fixed = True
			Return s
		End If
		Dim i1 As Integer = InStr(line.ToUpper, MemberNameLastTerm.ToUpper)
		If i1 > 0 Then
			Dim lgl As LogicalLine = LogicalLine()
			If lgl Is Nothing Then
				Return MyBase.FixLine
			End If
			' This branch and the loop below change another logical line and reconvert it, then
			' return the current line through the base class without editing it here.
			If lgl.IsEventLine AndAlso lgl.ToTargetLanguage("") Like "private * " & MemberNameLastTerm & ";*" Then
				CType(lgl, EventLine).MakeStatic = True
				lgl.ReconvertLogicalLine()
				FixMethod = FixMethod.CS0120_Add_Static_To_Event
				Fixed = True
				Return MyBase.FixLine()
			End If
			For Each t As IdentifierReferenceToken In lgl.IdentifierReferenceTokens.Contents
				If t.Value.ToUpper = MemberNameLastTerm.ToUpper Then
					Dim lflgl As LogicalLine = t.Definition.LogicalLine
					If Not IsNothing(lflgl) Then
						Dim md As ModifierTokenCollection = lflgl.Modifiers
						If Not IsNothing(md) AndAlso Not md.IsShared Then
							md.ForceShared()
							lflgl.ReconvertLogicalLine()
							FixMethod = FixMethod.CS0120_Add_Static
							Fixed = True
							Return MyBase.FixLine
						End If
					End If
				End If
			Next
		End If
		line = ChangeCaseFirstLetter(line)
		Fixed = True
		Return prefix & line
	End Function
	
	Private Function MemberName() As String
		Return ErrorTextWord(12)
	End Function
	
	''' <summary>
	''' Keeps only the part after the last dot of word 12 of the error text.
	''' </summary>
	Private Function MemberNameLastTerm() As String
		Dim s$() = Split(MemberName(), ".")
		Return s(UBound(s))
	End Function
	
	Protected Overrides Function ForceFix() As Boolean
		Return True 'VS2005
	End Function

	Public Overrides Function ErrorNumber() As String
		Return "CS0120"
	End Function
	
End Class
