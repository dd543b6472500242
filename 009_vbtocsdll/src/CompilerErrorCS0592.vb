''' <summary>
''' Removes an attribute reported by CS0592 from its line. The identifier at the column is dropped,
''' along with any parenthesised arguments after it and one following comma. If that leaves empty
''' brackets, they go too, and a note is recorded.
''' </summary>
Public NotInheritable Class CompilerErrorCS0592
    Inherits CompilerError


    Public Sub New()

    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim lineBefore As String
        Dim lineAfter As String = LineAfterColumn()
        Dim i As Integer = IdentifierLength(lineAfter)
        Dim rest As String = Right(lineAfter, lineAfter.Length - i)
        ' Arguments run to the first ')' after the name; if there is no ')', the base handles the
        ' line.
        If Left(rest, 1) = "(" Then
            Dim j As Integer = InStr(rest, ")")
            If j = 0 Then Return MyBase.FixLine()
            rest = Mid(rest, j + 1)
        End If
        If Left(rest, 1) = "," Then
            rest = Right(rest, rest.Length - 1)
        End If
        lineBefore = LineBeforeColumn()

        ' E.g. '[Foo] int y': lineBefore is '[' and rest is '] int y', so both brackets go and '
        ' int y' remains. With '[Foo, Bar] x' the result is '[ Bar] x'.
        If Left(rest, 1) = "]" AndAlso Right(lineBefore, 1) = "[" Then
            lineBefore = Left(lineBefore, lineBefore.Length - 1)
            rest = Right(rest, rest.Length - 1)
        End If
        Fixed = True
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Attribute_removed)

        Return lineBefore & rest
    End Function
    Public Function AttributeName() As String
        Return ErrorTextWord(1)
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS0592"
    End Function

End Class
