' Handles CS0122, an inaccessible member, by making the member's definition public through the
' line model. It records the name in the shared MembersFixed table, so later errors for the same
' member are accepted without another change. If no definition can be changed, it changes case at
' the member's last term instead.
Option Strict Off
Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0122
	Inherits CompilerError
	
	''' <summary>
	''' Never created here, so it must be assigned a Hashtable before FixLine runs; its keys are
	''' member names from word 0 of the error text.
	''' </summary>
	Public Shared MembersFixed As Hashtable
	
	Public Sub New()
	End Sub
	
	Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub
	
	Public Overrides Function FixLine() As String
		If MembersFixed.ContainsKey(MemberName) Then
			Fixed = True
			Return MyBase.FixLine
		End If
		If ChangeProtectionLevel Then
			If Not MembersFixed.ContainsKey(MemberName) Then
				MembersFixed.Add(MemberName, 1)
			End If
			Fixed = True
			Return MyBase.FixLine
		End If
		Dim prefix As String = LineBeforeColumn
		Dim line As String = LineAfterColumn
		Dim i As Integer = InStr(line, LastTerm(MemberName))
		If i > 0 Then
			line = ChangeCaseAt(line, i)
			Dim s As String = prefix & line
			Fixed = True
			Return s
		End If
		Return MyBase.FixLine
	End Function
	
	Private Function ChangeProtectionLevel() As Boolean
		Dim ll As LogicalLine = LogicalLine()
		If ll Is Nothing Then
			Return False
		End If
		For Each t As Term In ll.TermsNamed(InaccessibleTerm)
			Dim def As IIdentifierDefinition = t.Definition()
			Try
				If Not def.LogicalLine.Modifiers.IsPublic Then
					def.LogicalLine.Modifiers.ForcePublic()
					' If reconverting the property line returns False and its getter has exactly
					' one target line, that target line is made public directly.
					If Not def.LogicalLine.ReconvertLogicalLine() AndAlso def.LogicalLine.IsPropertyLine AndAlso def.LogicalLine.NextSigificantLine.IsPropertyGetLine Then
						Dim pgl As PropertyGetLine = def.LogicalLine.NextSigificantLine
						If pgl.TargetLines.ContentsCount = 1 Then
							Dim pl As TargetLine = pgl.TargetLines(0)
							pl.ForcePublic()
						End If
					End If
					Return True
				End If
			Catch
			End Try
		Next
		Return False
	End Function
	
	''' <summary>
	''' Strips the parameter list and keeps the part after the last dot, so Ns.Cls.Method(int) gives
	''' Method.
	''' </summary>
	Private Function InaccessibleTerm() As String
		Dim s As String = MemberName()
		Dim i As Integer = InStr(s, "(")
		If i > 0 Then
			s = Left(s, i - 1)
		End If
		Dim pa$() = Split(s, ".")
		Return pa(UBound(pa))
	End Function
	
	Private Function MemberName() As String
		Return ErrorTextWord(0)
	End Function
	
	Public Overrides Function ErrorNumber() As String
		Return "CS0122"
	End Function
	
	Protected Overrides Function ForceFix() As Boolean
		Return True 'VS2005
	End Function
	
End Class
