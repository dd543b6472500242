''' <summary>
''' Replaces the delegate type in an event subscription, so "x.Click += new MyHandler(f);" becomes
''' "x.Click += new System.EventHandler(f);".
''' </summary>
Public NotInheritable Class CompilerErrorCS0123
    Inherits CompilerError
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function FixLine() As String
        Dim pre As String
        pre = LineBeforeColumn()
        ' Needs the column right after the delegate's "(" and a " += new " before it. A result
        ' identical to the line goes to MyBase.FixLine.
        If Right(pre, 1) <> "(" Then Return MyBase.FixLine()
        Dim i As Integer
        i = InStr(pre, " += new ")
        If i = 0 Then Return MyBase.FixLine()
        Dim text As String
        text = Left(pre, i - 1) + " += new System.EventHandler(" + LineAfterColumn()
        If text = LineText Then Return MyBase.FixLine()
        Fixed = True
        Return text
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS0123"
    End Function
End Class
