Public NotInheritable Class CompilerErrorCS0133
    Inherits CompilerError
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function FixLine() As String
        Dim post, pre As String
        post = LineAfterColumn()
        pre = LineBeforeColumn()
        Dim fixedLine As LogicalLine
        fixedLine = Me.LogicalLine

        If Not IsNothing(fixedLine) Then
            Dim t As String
            ' Outside a routine, const becomes "readonly static"; inside a routine, the keyword is
            ' removed. Every whole-word "const" in the text before the column is replaced.
            If IsNothing(fixedLine.ContainingRoutineLine) Then
                t = System.Text.RegularExpressions.Regex.Replace(pre, "\bconst\b", "readonly static") + post
            Else
                t = System.Text.RegularExpressions.Regex.Replace(pre, "\bconst\b", "") + post
            End If
            Fixed = True
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Const_keyword_removed)
            Return t
        Else
            Return MyBase.FixLine()
        End If
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS0133"
    End Function
End Class
