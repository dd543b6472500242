''' <summary>
''' Wraps the expression that follows a cast in parentheses so that C# accepts a negative operand,
''' as in '(MyEnum) -a' becoming '(MyEnum) (-a)'.
''' </summary>
Public NotInheritable Class CompilerErrorCS0075
    Inherits CompilerError
    'CS0075: To cast a negative value, you must enclose the value in parentheses
    'Only occurs as (EnumType) - a => (EnumType) (-a)
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim col As String = LineAfterColumn()
        ' The first ')' after the column is taken as the end of the cast; without one, the base
        ' class handles the line.
        Dim pos As Integer = InStr(col, ")")
        If pos = 0 Then Return MyBase.FixLine()
        Dim expression As String = ExpressionStartingAt(Mid(col, pos + 1))
        ' The untrimmed expression length is used to cut the remainder, so surrounding text stays
        ' aligned: 'MyEnum) -a;' gives 'MyEnum) (-a);' when ExpressionStartingAt returns ' -a'.
        Dim newLine As String = LineBeforeColumn() & Left(col, pos) & " (" & Trim(expression) & ")" & Right(col, col.Length - pos - expression.Length)
        Me.Fixed = True
        Me.InsertConversionNote(ModConversionNoteType.ConversionNoteType.Negative_value_enclosed_in_parenthesis)
        Return newLine
    End Function


    Public Overrides Function ErrorNumber() As String
        Return "CS0075"
    End Function

End Class
