''' <summary>
''' Repairs CS0150 lines in two ways. An empty initializer ending in "{ };" is cut off.
''' Convert.ToInt32 of true or false at the column becomes the literal 1 or 0.
''' </summary>
Public NotInheritable Class CompilerErrorCS0150
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function FixLine() As String
        ' Drops the last four characters, so "new int[] { };" becomes "new int[] ;".
        If LineText.TrimEnd Like "*{ };" Then
            Fixed = True
            Return Left(LineText.TrimEnd, LineText.TrimEnd.Length - 4) + ";"
        End If
        Dim pre, post As String
        pre = LineBeforeColumn()
        post = LineAfterColumn()
        Dim exp, newExp As String
        exp = Left(post, ExpressionLength(post))
        Select Case exp.ToUpper
            Case "SYSTEM.CONVERT.TOINT32(TRUE)"
                newExp = "1"
            Case "SYSTEM.CONVERT.TOINT32(FALSE)"
                newExp = "0"
            Case Else
                newExp = exp
        End Select
        pre += newExp
        pre += Right(post, post.Length - exp.Length)
        ' The match ignores case. Any other expression rebuilds the line unchanged with Fixed left
        ' false.
        If newExp <> exp Then
            Fixed = True
        End If
        Return pre
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS0150"
    End Function
End Class
