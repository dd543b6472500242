''' <summary>
''' Wraps the expression at the column in a conversion. A switch expression gets
''' System.Convert.ToString. Anything else gets System.Convert.ToInt32 and a forced-conversion note,
''' unless it is on a case line, which goes straight to MyBase.FixLine.
''' </summary>
Public NotInheritable Class CompilerErrorCS0151
    Inherits CompilerError
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function FixLine() As String
        Dim pre, post As String
        pre = LineBeforeColumn()
        post = LineAfterColumn()
        If Not IsNothing(Me.TargetLine.LogicalLine) Then
            If Me.TargetLine.LogicalLine.IsCaseLine Then
                Return MyBase.FixLine()
            ElseIf Me.TargetLine.LogicalLine.IsSelectLine Then
                ' A switch expression is wrapped in Convert.ToString, and no conversion note is
                ' added. mcs points at the switch keyword, csc at the expression: both start after "(".
                pre = Left(LineText, InStr(LineText, "(")) : post = Mid(LineText, pre.Length + 1)
                ' "switch (x) {" becomes "switch (System.Convert.ToString(x)) {". The expression's
                ' extent comes from ExpressionLength.
                pre += "System.Convert.ToString(" + Left(post, ExpressionLength(post)) + ")" + Right(post, post.Length - ExpressionLength(post))
                Fixed = True
                Return pre
            End If
        End If
        ' Example: with the column at "obj" in "y = obj;", the line becomes "y =
        ' System.Convert.ToInt32(obj);". A line with no LogicalLine also takes this path.
        pre = pre + "System.Convert.ToInt32(" + Left(post, ExpressionLength(post)) + ")" + Right(post, post.Length - ExpressionLength(post))
        Fixed = True
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Forced_conversion_to_integer)
        Return pre
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS0151"
    End Function
End Class
