Imports System.CodeDom.Compiler
Public NotInheritable Class CompilerErrorCS1537
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Wraps a CodeDom compiler error together with the VBProjectFile it was reported for, handing
    ''' both to the base CompilerError.
    ''' </summary>
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        ' The reported line is replaced by an empty string.
        Fixed = True
        Return ""
    End Function

    Public Overrides Function ErrorNumber() As String
        ' The fixed code that ties this handler to one compiler error.
        Return "CS1537"
    End Function
End Class
