' Rewrites a line for CS0119, where a symbol is used in a way its kind does not allow. A method
' gets () added, a class or namespace loses the first () after the column, and a this.MainForm
' assignment gains new. Every other case goes to the base class.
Option Strict Off
Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0119
	Inherits CompilerError
	
	Public Sub New()
	End Sub
	
	Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub
	
	Public Overrides Function FixLine() As String
		Select Case DenotedType
			Case "method"
				Dim prefix As String = LineBeforeColumn
				Dim line As String = LineAfterColumn
				Dim e As String = ExpressionStartingAt(line)
				Dim dotPosition As Integer = InStr(e, ".")
				Dim suffix As String
				If line.Length > e.Length Then
					suffix = Mid(line, e.Length + 1)
				Else
					suffix = ""
				End If
				If dotPosition = 0 Then
					Dim s As String = prefix & e & "()" & suffix
					Fixed = True
					Return s
				Else
					' The parentheses go before the first dot, so Foo.Bar becomes Foo().Bar
					' followed by the rest of the line.
					Dim s As String = prefix & Left(e, dotPosition - 1) & "()" & Mid(e, dotPosition) & suffix
					Fixed = True
					Return s
				End If
			Case "class", "namespace"
				Dim prefix As String = LineBeforeColumn
				Dim line As String = LineAfterColumn
				Dim i As Integer = InStr(line, "()")
				If i = 0 Then
					Return MyBase.FixLine
				End If
				Dim s As String = prefix & Left(line, i - 1) & Mid(line, i + 2)
				Fixed = True
				Return s
			Case "type"
				Dim s As String = LineText
				If StripWhitespace(s) Like "this.MainForm*" Then
					' Replace changes every = and ; on the line, so this.MainForm = Form1; becomes
					' this.MainForm = new Form1();.
					s = Replace(s, " = ", " = new ")
					s = Replace(s, ";", "();")
					Fixed = True
					Return s
				End If
		End Select
		Return MyBase.FixLine
	End Function
	
	Private Function DenotedType() As String
		Try
			If Project.IsVS2005 Then
				Dim d As String = ErrorTextWord(3)
				d = Replace(d, ",", "")
				Return d
			End If
			Dim pa() As String = ErrorText.Trim.Split(" "c)
			Dim i As Integer
			For i = 0 To UBound(pa)
				' A match needs at least one word after the kind, since i + 2 must be below
				' UBound; any exception falls back to word 3.
				If pa(i) = "denotes" AndAlso i + 2 < UBound(pa) AndAlso pa(i + 1) = "a" Then
					Dim d As String = pa(i + 2)
					d = Replace(d, "'", "")
					Return d
				End If
			Next
			Return ""
		Catch ex As Exception
			Return ErrorTextWord(3)
		End Try
	End Function
	
	Public Overrides Function ErrorNumber() As String
		Return "CS0119"
	End Function
	
End Class
