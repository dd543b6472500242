''' <summary>
''' Wraps a CodeDom compiler error for a project file, marks itself as the default error kind, and
''' always reports the fixed error number XXXXXX.
''' </summary>
Public NotInheritable Class DefaultCompilerError
	Inherits CompilerError

	Public Sub New()
	End Sub

	Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Public Overrides Function IsDefaultCompilerError() As Boolean
		Return True
	End Function

    Public Overrides Function ErrorNumber() As String
        Return "XXXXXX"
    End Function

End Class
