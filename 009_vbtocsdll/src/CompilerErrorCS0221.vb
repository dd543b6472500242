Public NotInheritable Class CompilerErrorCS0221
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Overrides Function FixLine() As String

        ' Here "before" holds the text after the column, and "after" holds the text before it.
        Dim before As String = LineAfterColumn()
        Dim after As String = LineBeforeColumn()
        ' This applies only when the column follows the cast's "(".
        If after.Length > 0 AndAlso Right(after, 1) = "(" Then

            Dim p As Integer = InStr(before, ") ")
            Dim s As String = Mid(before, p + 2)
            Dim length As Integer = ExpressionLength(s)
            ' e.g. after "x = (" and before "int) 4000000000;": p = 4 and the expression is 10
            ' long, giving "x =  unchecked((int) 4000000000);".
            Dim line As String = Left(after, after.Length - 1) + " unchecked((" + Left(before, p + 1 + length) + ")" + Right(before, before.Length - p - 1 - length)
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Unchecked_syntax_used)
            Fixed = True
            Return line

        End If


        Return MyBase.FixLine
    End Function

    Private Function Value() As String
        Return ErrorTextWord(2)
    End Function

    Private Function TypeName() As String
        Return ErrorTextWord(8)
    End Function

    Overrides Function ErrorNumber() As String
        Return "CS0221"
    End Function
End Class
