''' <summary>
''' Fixes a CS0252 comparison by casting its left operand to the type given in word 16 of the error
''' text, then records a note.
''' </summary>
Public NotInheritable Class CompilerErrorCS0252
    Inherits CompilerError

    Public Sub New()

    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim lineAfter As String = LineAfterColumn()
        Dim leftSide As String
        ' ExpressionLength measures the expression starting at the column. E.g. 'a == b' gives
        ' length 1, so the result is '(T) a == b'.
        Dim i As Integer = ModMain.ExpressionLength(lineAfter)
        leftSide = Left(lineAfter, i)
        Dim newLine As String = LineBeforeColumn() & "(" & TypeName() & ") " & leftSide & Mid(lineAfter, i + 1)
        Fixed = True
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Left_side_casted)
        Return newLine
    End Function

    Public Function TypeName() As String
        Return ErrorTextWord(16)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0252"
    End Function
End Class
