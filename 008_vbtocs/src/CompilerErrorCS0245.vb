''' <summary>
''' Handles CS0245 by recording a destructor-call-commented-out conversion note and then letting the
''' comment-out-line base class produce the fixed line.
''' </summary>
Public NotInheritable Class CompilerErrorCS0245
    Inherits CompilerErrorCommentOutLine

    Public Sub New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function FixLine() As String
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Destuctor_call_commented_out)
        Return MyBase.FixLine()
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0245"
    End Function
End Class
