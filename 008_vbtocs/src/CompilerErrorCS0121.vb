' Resolves an ambiguous call (CS0121) by casting one argument to the type taken from the first
' candidate in the error text. It also adds a conversion note.
Option Strict Off
Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0121
	Inherits CompilerError
	
	Public Sub New()
	End Sub
	
	Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub
	
	Public Overrides Function FixLine() As String
		Dim i As Integer = InStr(ErrorText, "(")
		If i = 0 Then
			Return MyBase.FixLine
		End If
		Dim s As String = Mid(ErrorText, i + 1)
		i = InStr(s, ")")
		If i = 0 Then
			Return MyBase.FixLine
		End If
		Dim arguments As String = Left(s, i - 1)
		s = Mid(s, i + 1)
		i = InStr(s, "(")
		If i = 0 Then
			Return MyBase.FixLine
		End If
		s = Mid(s, i + 1)
		i = InStr(s, ")")
		If i = 0 Then
			Return MyBase.FixLine
		End If
		Dim targetArguments As String = Left(s, i - 1)
		Dim args() As String = Split(arguments, ",")
		Dim targetArgs() As String = Split(targetArguments, ",")
		Dim changedArgument As String = ""
		Dim changedArgumentIndex As Integer = 0
		' Only the first differing position counts, compared as raw comma-split text; with M(int,
		' string) and M(int, object), index 1 gets string.
		For i = 0 To System.Math.Min(args.Length, targetArgs.Length) - 1
			If args(i) <> targetArgs(i) Then
				changedArgument = args(i).Trim
				changedArgumentIndex = i
				Exit For
			End If
		Next
		If changedArgument = "" Then
			Return MyBase.FixLine
		End If
		Dim line As String = LineAfterColumn
		Dim prefix As String = LineBeforeColumn
		i = InStr(line, "(")
		If i = 0 Then
			Return MyBase.FixLine
		End If
		prefix = prefix & Left(line, i)
		Dim argIndex As Integer = 0
		' i always sits on the ( or on the delimiter after an argument, and each step copies the
		' argument plus its delimiter. Reaching ) ends the list, while running past the end of the
		' line gives up.
		Do Until Mid(line, i, 1) = ")"
			Dim l As Integer = ArgLength(Mid(line, i + 1))
			If argIndex = changedArgumentIndex Then
				' The cast goes right after the preceding delimiter, ahead of any leading space of
				' the argument.
				prefix += "(" & changedArgument & ") "
			End If
			prefix += Mid(line, i + 1, l + 1)
			i = i + l + 1
			argIndex += 1
			If i > line.Length Then
				Return MyBase.FixLine
			End If
		Loop
		prefix += Mid(line, i + 1)
		Fixed = True
		InsertConversionNote(ConversionNoteType.Ambiguous_call__best_guess_taken)
		Return prefix
	End Function
	
	Public Overrides Function ErrorNumber() As String
		Return "CS0121"
	End Function
	
End Class
