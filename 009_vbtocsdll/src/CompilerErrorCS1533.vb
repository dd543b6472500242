''' <summary>
''' Handles CS1533 by removing every occurrence of ".Invoke" anywhere in the line, not only at the
''' column, and records an Invoke_removed conversion note.
''' </summary>
Public NotInheritable Class CompilerErrorCS1533
    Inherits CompilerError

    Sub New()

    End Sub

    Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim lt As String = LineText()
        Dim s As String = Replace(lt, ".Invoke", "")
        Fixed = True
        InsertConversionNote(ConversionNoteType.Invoke_removed)
        Return s
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1533"
    End Function

End Class
