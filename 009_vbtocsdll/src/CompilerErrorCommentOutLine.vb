''' <summary>
''' Base for errors repaired by commenting out the target line: FixLine marks it fixed and returns
''' the stored text prefixed with "//".
''' </summary>
Public MustInherit Class CompilerErrorCommentOutLine
    Inherits CompilerError

    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Me.Fixed = True
        FixLine = "//" & Me.LineText()
    End Function
End Class
