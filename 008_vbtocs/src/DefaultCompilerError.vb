''' <summary>
''' Compiler error built from a CodeDom compiler error and its project; it identifies itself through
''' IsDefaultCompilerError and reports the fixed number XXXXXX.
''' </summary>
Public NotInheritable Class DefaultCompilerError
    Inherits CompilerError

    Sub New()
    End Sub
    Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub

    Public Overrides Function IsDefaultCompilerError() As Boolean
        Return True
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "XXXXXX"
    End Function


End Class
