Public NotInheritable Class CompilerErrorCS0149
    Inherits CompilerError
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function FixLine() As String
        'integer.ModuleVariable() -> integer [ ModuleVariable ]
        'myarray[1]() -> myarray[1]
        Dim pre, post As String
        pre = LineBeforeColumn()
        post = LineAfterColumn()

        Dim rx As System.Text.RegularExpressions.Regex
        ' Matches an identifier-like run that ends in "()". The last two matched characters
        ' are stripped, so "item();" becomes "item;".
        rx = New System.Text.RegularExpressions.Regex("^[a-zA-Z_]{1}[a-zA-Z0-9_\(\)\.]*\(\)")
        If rx.IsMatch(post) Then
            'that method, event, variable, etc. (which is assumed to be static) has
            'been removed so item() => item
            Dim m As System.Text.RegularExpressions.Match
            m = rx.Match(post)
            pre = pre & Left(post, m.Length - 2) & Right(post, post.Length - m.Length) 'Strip ()
            ' pre now holds the whole fixed line, so it is returned here.
            AddAvailableLine(pre) 'Can use this to find the declaration line later (if a subsequate fix changes it).
            Fixed = True
            Return pre
        End If
        Dim index As Integer

        ' "new Foo()()" becomes "new Foo()".
        If post Like "new *()()*" Then
            'This applies to classes that become partial classes with just the constructor.  Done when class is partial
            post = TargetLineReplace(post, "()()", "()")
            pre = pre & post
            Fixed = True
            Return pre
        End If

        index = IdentifierLength(post)
        If index = 0 Then
            Dim pop As String
            pop = Left(post, 1)
            If pop = "(" Then
                Dim j As Integer
                ' FindMatchingRightParen returns zero-based positions, so j + 2 is the character
                ' after the closing ")". For example, "(a)(1)" becomes "(a)[1]".
                j = FindMatchingRightParen(post, 0)
                If j > 1 Then
                    If Mid(post, j + 2, 1) = "(" Then 'Change (expression)() to (expression)[array..]
                        Dim k As Integer
                        k = FindMatchingRightParen(post, j + 1)
                        If k > j + 1 Then
                            Mid(post, j + 2, 1) = "["
                            Mid(post, k + 1, 1) = "]"
                            pre = pre & post
                            Fixed = True
                            Return pre
                        End If
                    End If
                End If
            End If
        End If
        Dim preindex As String
        ' An identifier followed by "(" has its argument list turned into an indexer. "arr(2) =
        ' 1;" becomes "arr[2] = 1;".
        preindex = Right(post, post.Length - index)
        If Left(preindex, 1) <> "(" Then
            Return MyBase.FixLine()
        End If
        preindex = Right(preindex, preindex.Length - 1)
        pre = pre & Left(post, index)
        index = ExpressionLength(preindex)
        If index > 0 Then
            Dim lengthParams As Integer
            lengthParams = index
            pre = pre & "["
            pre = pre & Left(preindex, lengthParams) & "]"
        End If
        ' With an empty argument list, index is 0, so only the ")" is skipped and "arr()" becomes
        ' "arr".
        pre = pre & Right(preindex, preindex.Length - index - 1)
        Fixed = True
        Return pre
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS0149"
    End Function
End Class
