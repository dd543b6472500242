''' <summary>
''' Marks CS0618 errors to be ignored by returning True from ShouldIgnore; no line rewrite is
''' defined here.
''' </summary>
Public NotInheritable Class CompilerErrorCS0618
    Inherits CompilerError
    Public Sub New()

    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ShouldIgnore() As Boolean
        Return True

    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0618"
    End Function

End Class
