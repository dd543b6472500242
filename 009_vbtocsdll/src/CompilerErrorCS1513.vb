''' <summary>
''' Repairs CS1513, a missing closing brace, by inserting "}" at the reported column and marking the
''' error fixed every time.
''' </summary>
Public NotInheritable Class CompilerErrorCS1513
    Inherits CompilerError

    Sub New()

    End Sub

    Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Fixed = True
        Return LineBeforeColumn() & "}" & LineAfterColumn()
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1513"
    End Function
End Class
