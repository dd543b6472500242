''' <summary>
''' Rewrites a C# line flagged with CS0221 by wrapping the cast and its operand in unchecked(...),
''' records a conversion note and marks the error fixed; when the error column does not follow a
''' "(", it defers to the base class's FixLine.
''' </summary>
Public NotInheritable Class CompilerErrorCS0221
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Overrides Function FixLine() As String

        Dim lineAfter As String = LineAfterColumn()
        Dim lineBefore As String = LineBeforeColumn()
        ' This applies only when the column follows the cast's "(".
        If lineBefore.Length > 0 AndAlso Right(lineBefore, 1) = "(" Then

            ' p is the 1-based position of the ") " that closes the cast type, so the operand
            ' starts at p + 2.
            Dim p As Integer = InStr(lineAfter, ") ")
            Dim s As String = Mid(lineAfter, p + 2)
            ' Only this many characters of the operand go inside the new closing parenthesis; the
            ' rest of lineAfter follows it unchanged.
            Dim length As Integer = ExpressionLength(s)
            ' e.g. lineBefore "x = (" and lineAfter "int) 4000000000;": p = 4 and the expression is 10
            ' long, giving "x =  unchecked((int) 4000000000);".
            Dim line As String = Left(lineBefore, lineBefore.Length - 1) + " unchecked((" + Left(lineAfter, p + 1 + length) + ")" + Right(lineAfter, lineAfter.Length - p - 1 - length)
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Unchecked_syntax_used)
            Fixed = True
            Return line

        End If


        ' Reached when lineBefore is empty or does not end with "(".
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
