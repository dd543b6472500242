' Turns a method reference reported by CS0654 into a call. After the method name, the text after
' the column gets '()', or, when the name is followed by '[...]', those brackets become
' parentheses. Nested brackets inside are kept. MethodName derives the name from the error text.
Imports System.Text

Public NotInheritable Class CompilerErrorCS0654
    Inherits CompilerError

    Public Sub New()

    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim lineAfter As String = LineAfterColumn()
        Dim s As String = MethodName()
        Dim i As Integer = InStr(lineAfter, s)
        Dim sb As New StringBuilder
        ' Keeps everything before the first occurrence of the name after the column.
        sb.Append(Left(LineText, Column() + i - 2))
        sb.Append(s)

        ' Mid(lineAfter, i + s.Length, 1) is the character right after the name.
        If Not "["c = Mid(lineAfter, i + s.Length, 1) Then
            sb.Append("()")
            sb.Append(Right(lineAfter, lineAfter.Length - s.Length - i + 1))
        Else
            sb.Append("(")
            Dim depth As Integer = 0
            Dim j As Integer
            Dim c As Char

            ' Chars is zero-based, so index i + s.Length is the character after the opening '['.
            ' depth counts nested brackets, and the ']' that takes it to -1 closes the call, e.g.
            ' 'Get[a[0]] x' becomes 'Get(a[0]) x'.
            For j = i + s.Length To lineAfter.Length - 1
                c = lineAfter.Chars(j)
                Select Case c
                    Case "["c
                        depth += 1
                        sb.Append(c.ToString)
                    Case "]"c
                        depth -= 1
                        If depth = -1 Then
                            sb.Append(")")
                            GoTo exitl
                        Else
                            sb.Append(c.ToString)
                        End If
                    Case Else
                        sb.Append(c.ToString)
                End Select


            Next
exitl:
            ' j + 2 turns the zero-based index of the closing bracket into the one-based position
            ' after it.
            sb.Append(Mid(lineAfter, j + 2))
        End If


        Fixed = True
        Return sb.ToString()
    End Function
    ''' <summary>
    ''' E.g. a second word of 'Ns.Cls.Run(int)' loses its quotes, is cut at '(' and split on dots,
    ''' which gives Run.
    ''' </summary>
    Private Function MethodName() As String
        Dim sa() As String = Split(ErrorText, " ")
        Dim s1 As String
        s1 = Replace(sa(1), "'", "")
        Dim i As Integer = InStr(s1, "(")
        s1 = Left(s1, i - 1)
        sa = Split(s1, ".")
        s1 = sa(sa.Length - 1)
        Return s1
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS0654"
    End Function

End Class
