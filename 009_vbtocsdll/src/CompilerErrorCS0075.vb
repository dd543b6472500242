' Encloses the expression that follows a cast in parentheses for CS0075, a negative value cast
' without them, and records a conversion note.
Imports vbtocsdll.ModConversionNoteType.ConversionNoteType

Public NotInheritable Class CompilerErrorCS0075
    Inherits CompilerError

    Public Sub New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
              ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim funcExpression As String
        Dim lineAfter As String
        Dim argLength As Integer
        Dim newLine As String

        lineAfter = LineAfterColumn()
        ' Example: "y = (int)-1;" with the column on "int" gives argLength 4, and if
        ' ExpressionStartingAt returns "-1" the line becomes "y = (int) (-1);". With no ")" after
        ' the column the base class handles the error.
        argLength = InStr(lineAfter, ")")
        If argLength = 0 Then
            Return MyBase.FixLine()
        End If

        funcExpression = ExpressionStartingAt(Mid$(lineAfter, argLength + 1))
        newLine = LineBeforeColumn() _
                & Left(lineAfter, argLength) _
                & " (" & Trim(funcExpression) _
                & ")" _
                & Right$(lineAfter, lineAfter.Length - argLength - funcExpression.Length)

        Fixed = True
        InsertConversionNote(Negative_value_enclosed_in_parenthesis)
        Return newLine
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0075"
    End Function
End Class
