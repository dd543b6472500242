Imports System.CodeDom.Compiler
Public Class CompilerErrorCS0178
    Inherits CompilerError

    Public Sub New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Splits the erroring line at the error column and tests only the trimmed text after it, so
    ''' anything before the column is kept unchanged.
    ''' </summary>
    Public Overrides Function FixLine() As String
        Dim suffix As String = LineAfterColumn()
        Dim prefix As String = LineBeforeColumn()


        ' Replaces a body-less "{ };" with ";", e.g. "void F() { };" becomes "void F();".
        If suffix.Trim = "{ };" Then
            Fixed = True
            Return prefix & ";"
        End If
        ' Any other suffix, even "{};" without the inner space, is left to the base class fix.
        Return MyBase.FixLine()
    End Function

    'Method without body '{ };'
    Public Overrides Function ErrorNumber() As String
        Return "CS0178"
    End Function
End Class
