' Rewrites a line reported with CS0118, a name used as the wrong kind of symbol. FixLine first
' tries a case correction on the identifier just before the error column. Otherwise it reads the
' denoted and expected kinds from the error text and picks the private rewriter for that pair. Any
' path that cannot rewrite the line returns MyBase.FixLine.
Option Strict Off
Imports System.Text
Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0118
	Inherits CompilerError
	
	Public Sub New()
	End Sub
	
	Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub
	
	Public Overrides Function FixLine() As String
		' The case path runs only when the identifier ending the trimmed prefix has a first
		' case-insensitive match in the logical line that equals ChangeCase of that identifier,
		' and never for return or base.
		Dim prefix As String = LineBeforeColumn.Trim
		Dim memberName As String = Right(prefix, IdentifierLengthBackwords(prefix))
		Dim i0 As Integer = InStr(LogicalLine.Text.ToUpper, memberName.ToUpper)
		If memberName.Length > 0 AndAlso Char.IsLetter(memberName.Chars(0)) _
			AndAlso i0 > 0 AndAlso ChangeCase(memberName) = Mid(LogicalLine.Text, i0, memberName.Length) _
			AndAlso prefix <> "return" AndAlso memberName <> "base." Then
			If memberName = "new" Then
				Fixed = True
				Return prefix & " " & ChangeCase(LineAfterColumn.Trim)
			End If
			Dim s As String = Left(prefix, prefix.Length - IdentifierLengthBackwords(prefix))
			Dim term$ = Mid(prefix, s.Length + 1)
			' An identifier spelled is skips the case path and goes on to the kind-based rewriters
			' below.
			If term <> "is" Then
				Fixed = True
				s = s & ChangeCase(term)
				s = s & LineAfterColumn()
				Return s
			End If
		End If
		
		Dim dn As String = DenotesName()
		Dim en As String = ExpectedName()
		If dn = "property" OrElse dn = "variable" OrElse dn = "field" Then
			If en = "method" Then
				Fixed = True
				
				Return FixFoundPropertyWhereMethodWasExpected()
			End If
		End If
		If dn = "property" AndAlso en = "class" Then
			Return FixFoundPropertyWhereClassWasExpected()
		End If
		If dn = "field" AndAlso en = "class" Then
			Return FixFoundFieldWhereClassWasExpected()
		End If
		If dn = "class" AndAlso en = "variable" Then
			Return FixFoundClassWhereVariableWasExpected()
		End If
		If dn = "namespace" AndAlso en = "type" Then
			Return FixFoundNamespaceWhereTypeWasExpected()
		End If
		Return MyBase.FixLine
	End Function
	
	''' <summary>
	''' Wraps the expression after the first ) in its own parentheses, so (T)x; becomes (T) (x);
	''' when ExpressionStartingAt returns x.
	''' </summary>
	Private Function FixFoundClassWhereVariableWasExpected() As String
		Dim line$ = LineAfterColumn()
		Dim pos As Integer = InStr(line, ")")
		If pos = 0 Then
			Return MyBase.FixLine
		End If
		Dim argumentList$ = ExpressionStartingAt(Mid(line, pos + 1))
		If argumentList = "" Then
			Return MyBase.FixLine
		End If
		Dim fixedLine$ = LineBeforeColumn() & Left(line, pos) & " (" & Trim(argumentList) & ")" & _
			Right(line, line.Length - pos - argumentList.Length)
		Fixed = True
		Return fixedLine
	End Function
	
	''' <summary>
	''' Replaces a trailing is before the column with ==, so a prefix of if (a is becomes if (a ==
	''' followed by the rest of the line.
	''' </summary>
	Private Function FixFoundFieldWhereClassWasExpected() As String
		Dim line As String = Trim(LineBeforeColumn)
		Dim fixedLine As String
		If Len(line) > 2 AndAlso Right(line, 3) = " is" Then
			fixedLine = Left(line, Len(line) - 3) & " == " & LineAfterColumn()
			Fixed = True
			Return fixedLine
		End If
        Return MyBase.FixLine
	End Function
	
	''' <summary>
	''' Turns a call on a property into member access. Count() becomes Count, and Items(f(x)).Text
	''' becomes Items[f(x)].Text, because count tracks nesting so only the matching close
	''' parenthesis becomes ].
	''' </summary>
	Private Function FixFoundPropertyWhereMethodWasExpected() As String
		Dim s As String = LineText()
		Dim e As String = Mid(s, column)
		Dim pos As Integer = InStr(e, "(")
		Dim sb As New StringBuilder
		Dim i As Integer
		Dim count As Integer
		If pos = 0 Then
			' Das würde bedeuten: Property reference passed as 'ref' or 'out' parameter: 'ComboBox.SelectedItem' denotes a 'property' where a 'variable' was expected
			Fixed = False
			Return MyBase.FixLine
		End If
		If Mid(e, pos + 1, 1) = ")" Then
			sb.Append(Left(s, column - 1))
			sb.Append(Left(e, pos - 1))
			sb.Append(Mid(e, pos + 2))
			Fixed = True
			Return sb.ToString
		Else
			sb.Append(Left(s, column - 1))
			sb.Append(Left(e, pos - 1) & "[")
			count = 0
			' pos is 1-based, so as a 0-based index it starts just after the opening parenthesis,
			' and count reaching -1 marks that parenthesis's partner.
			For i = pos To e.Length - 1
				Dim c As Char = e.Chars(i)
				If c = "(" Then
					count += 1
					sb.Append(c.ToString)
				ElseIf c = ")" Then
					count -= 1
					If count = -1 Then
						sb.Append("]")
						sb.Append(Mid(e, i + 2))
						Fixed = True
						Return sb.ToString
					End If
					sb.Append(c.ToString)
				Else
					sb.Append(c.ToString)
				End If
			Next
		End If
		Fixed = False
		Return MyBase.FixLine
	End Function
	
	Private Function FixFoundPropertyWhereClassWasExpected() As String
		Return MyBase.FixLine
	End Function
	
	''' <summary>
	''' Drops the leading qualifier up to the first dot of the identifier at the column, so
	''' System.Foo x becomes Foo x.
	''' </summary>
	Private Function FixFoundNamespaceWhereTypeWasExpected() As String
		Dim prefix As String = LineBeforeColumn
		Dim e As String = IdentifierStartingAt(LineAfterColumn)
		Dim i As Integer = InStr(e, ".")
		If i = 0 Then
			Fixed = False
			Return MyBase.FixLine
		End If
		prefix = prefix & Mid(LineAfterColumn, i + 1)
		Fixed = True
		Return prefix
	End Function
	
	''' <summary>
	''' For 'X' denotes a 'property' where a 'method' was expected, word 3 is property and word 6 is
	''' method.
	''' </summary>
	Private Function DenotesName() As String
		Dim sa$() = Split(ErrorText(), " ")
		Dim s$ = sa(3)
		s = Replace(s, "'", "")
		Return s
	End Function
	
	Private Function ExpectedName() As String
		Dim sa$() = Split(ErrorText(), " ")
		Dim s$
		' The other message form, which ends in but is used like a 'type', takes its last word
		' instead.
		If InStr(ErrorText(), "but is used like a ") > 0 Then
			s = sa(sa.Length - 1)
		Else
			s = sa(6)
		End If
		s = Replace(s, "'", "")
		Return s
	End Function
	
	Public Overrides Function ErrorNumber() As String
		Return "CS0118"
	End Function
	
End Class
