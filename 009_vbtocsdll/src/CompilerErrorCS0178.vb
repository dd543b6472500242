''' <summary>
''' Removes an empty initializer "{ };" that follows the error column by ending the line with a
''' semicolon after the text before the column. Any other line goes to the base class.
''' </summary>
Public Class CompilerErrorCS0178
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Overrides Function FixLine() As String
        Dim after As String = LineAfterColumn()
        Dim before As String = LineBeforeColumn()

        If after.Trim = "{ };" Then
            Fixed = True
            Return before + ";"
        End If

        Return MyBase.FixLine
    End Function

    Overrides Function ErrorNumber() As String
        Return "CS0178"
    End Function

End Class
