''' <summary>
''' Repairs a C# line flagged with CS0119, choosing the repair from the kind that DenotedType reads
''' out of the error text. A method used as a value gets "()" after the first dotted part of the
''' expression at the column. A class or namespace loses the first "()" after the column. A MainForm
''' assignment whose type was used as a value becomes a constructor call. Other cases, and a class
''' or namespace line with no "()", return MyBase.FixLine without setting Fixed.
''' </summary>
Public NotInheritable Class CompilerErrorCS0119
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function FixLine() As String
        Dim newText As String
        Dim old, newo As String
        Dim denote As String

        denote = DenotedType()

        If denote = "method" Then
            old = LineBeforeColumn()
            newText = LineAfterColumn()

            Dim exp As String
            ' exp is the expression that starts at the column; post keeps whatever follows it, or
            ' "" when the expression reaches the end.
            exp = ExpressionStartingAt(newText)

            Dim fi As Integer
            fi = InStr(exp, ".")

            Dim post As String
            If newText.Length > exp.Length Then
                post = Mid(newText, exp.Length + 1)
            Else
                post = ""
            End If

            ' With no dot, "DoIt;" becomes "DoIt();". With a dot at 4, "obj.Prop;" becomes
            ' "obj().Prop;".
            If fi = 0 Then
                newo = old + exp + "()" + post
                Fixed = True
                Return newo
            Else
                newo = old + Left(exp, fi - 1) + "()" + Mid(exp, fi) + post
                Fixed = True
                Return newo
            End If
        ElseIf denote = "class" OrElse denote = "namespace" Then
            Dim pre, text As String
            Dim index As Integer
            pre = LineBeforeColumn()
            text = LineAfterColumn()
            index = InStr(text, "()")
            If index = 0 Then Return MyBase.FixLine()
            ' Example: "Foo().Bar;" finds "()" at 4 and gives "Foo.Bar;".
            newo = pre + Left(text, index - 1) + Mid(text, index + 2)
            Fixed = True
            Return newo
        ElseIf denote = "type" Then
            Dim t As String
            t = LineText()
            If StripWhitespace(t) Like "this.MainForm*" Then 'Add () to the constructor
                ' "this.MainForm = Form1;" becomes "this.MainForm = new Form1();". Every " = " and
                ' every ";" on the line is replaced.
                t = Replace(t, " = ", " = new ")
                t = Replace(t, ";", "();")
                Fixed = True
                Return t
            End If
        End If

        Return MyBase.FixLine()
    End Function
    Private Function DenotedType() As String
        Try
            ' Under VS2005 the kind is word 3 of the error text with commas removed. Otherwise it
            ' is the word two after "denotes", when the word between is "a", with quotes removed
            ' and not the last word. A failed search gives "", and any exception gives word 3
            ' unchanged.
            If Project.IsVS2005() Then
                Dim typeText As String
                typeText = ErrorTextWord(3)
                typeText = Replace(typeText, ",", "")
                Return typeText
            End If
            Dim words() As String
            words = ErrorText.Trim.Split(New Char(0) {" "c})
            Dim n As Integer
            For n = 0 To UBound(words)
                If words(n) = "denotes" Then
                    If n + 2 < UBound(words) Then
                        If words(n + 1) = "a" Then
                            Dim word As String
                            word = words(n + 2)
                            word = Replace(word, "'", "")
                            Return word
                        End If
                    End If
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
