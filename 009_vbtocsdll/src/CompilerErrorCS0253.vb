''' <summary>
''' Fixes a CS0253 comparison by casting the operand after the first != (or, failing that, the first
''' ==) following the column to the type in word 16 of the error text. Without either operator, the
''' base handles the line.
''' </summary>
Public NotInheritable Class CompilerErrorCS0253
    Inherits CompilerError
    Public Sub New()

    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim lineAfter As String = LineAfterColumn()
        Dim i As Integer = InStr(lineAfter, "!=")
        If i = 0 Then
            i = InStr(lineAfter, "==")
            If i = 0 Then
                Return MyBase.FixLine()
            End If
        End If
        ' Left(lineAfter, i + 1) keeps the two-character operator. E.g. 'a == b' gives i = 3, so
        ' the result is 'a ==' & ' (T) ' & ' b', that is 'a == (T)  b'.
        Dim newLine As String = LineBeforeColumn() & Left(lineAfter, i + 1) & " (" & TypeName() & ") " & Mid(lineAfter, i + 2)

        Fixed = True
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Right_side_casted)

        Return newLine
    End Function
    Public Function TypeName() As String
        Return ErrorTextWord(16)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0253"
    End Function
End Class
