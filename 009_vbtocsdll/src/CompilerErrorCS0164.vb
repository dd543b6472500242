''' <summary>
''' Comments out a label that is never jumped to, using the base comment-out behavior, and records a
''' conversion note saying so.
''' </summary>
Public Class CompilerErrorCS0164
    Inherits CompilerErrorCommentOutLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Overrides Function ErrorNumber() As String
        Return "CS0164"
    End Function

    Overrides Function FixLine() As String
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Unreferenced_label_commented_out)
        Return MyBase.FixLine
    End Function
End Class
