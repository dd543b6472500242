''' <summary>
''' Repairs an ambiguous call (CS0121) by casting one argument to a parameter type read from the
''' error text, then adds a best-guess conversion note. The first parenthesized list in the error
''' text becomes typeList and the second becomes argList. The first index where the two lists differ
''' gives the cast type and the argument position. A missing parenthesis, lists that never differ,
''' or a walk past the end of the line returns MyBase.FixLine.
''' </summary>
Public NotInheritable Class CompilerErrorCS0121
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function FixLine() As String
        Dim i As Integer
        i = InStr(ErrorText, "(")
        If i = 0 Then
            Return MyBase.FixLine()
        End If
        Dim postOpenParen As String
        postOpenParen = Mid(ErrorText, i + 1)
        i = InStr(postOpenParen, ")")
        If i = 0 Then
            Return MyBase.FixLine()
        End If
        Dim typeList As String
        typeList = Left(postOpenParen, i - 1)
        postOpenParen = Mid(postOpenParen, i + 1)

        i = InStr(postOpenParen, "(")
        If i = 0 Then
            Return MyBase.FixLine()
        End If
        postOpenParen = Mid(postOpenParen, i + 1)
        i = InStr(postOpenParen, ")")
        If i = 0 Then
            Return MyBase.FixLine()
        End If
        Dim argList As String
        argList = Left(postOpenParen, i - 1)

        Dim types() As String
        types = Split(typeList, ",")
        Dim args() As String
        args = Split(argList, ",")

        Dim cast As String
        cast = ""
        Dim pos As Integer
        pos = 0
        ' Items are compared untrimmed, so "int, long" against "int, double" differs at index 1
        ' and casts to "long".
        For i = 0 To System.Math.Min(types.Length, args.Length) - 1
            If types(i) <> args(i) Then
                cast = types(i).Trim
                pos = i
                Exit For
            End If
        Next

        If cast = "" Then
            Return MyBase.FixLine()
        End If

        Dim pre, post As String
        post = LineAfterColumn()
        pre = LineBeforeColumn()
        i = InStr(post, "(")
        If i = 0 Then
            Return MyBase.FixLine()
        End If
        pre = pre + Left(post, i)
        Dim argPos, argLen As Integer
        argPos = 0
        ' Each pass appends one argument plus the delimiter after it, putting "(cast) " before
        ' argument number pos. The loop ends when i lands on a ")".
        Do While Mid(post, i, 1) <> ")"
            argLen = ArgLength(Mid(post, i + 1))
            If argPos = pos Then
                pre = pre + "(" + cast + ") "
            End If
            pre = pre + Mid(post, i + 1, argLen + 1)
            i = i + argLen + 1
            argPos = argPos + 1
            If i > post.Length Then
                Return MyBase.FixLine()
            End If
        Loop
        pre = pre + Mid(post, i + 1)
        Fixed = True
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Ambiguous_call__best_guess_taken)
        Return pre
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS0121"
    End Function
End Class
