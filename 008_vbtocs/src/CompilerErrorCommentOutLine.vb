' Base for error handlers whose fix is to comment out the whole offending line with a "//" prefix
' and mark it fixed.
Imports System.CodeDom.Compiler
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
        Return "//" & Me.LineText()
    End Function

End Class
