''' <summary>
''' Handles CS0662 by changing the first 'Out' after the first '[' following the column into 'In,
''' Out'; text between the column and the '[' is kept. If there is no '[', or no 'Out' after it, the
''' base handles the line.
''' </summary>
Friend NotInheritable Class CompilerErrorCS0662
    Inherits CompilerError

    Public Sub New()

    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim lineAfter As String = LineAfterColumn()
        Dim i As Integer = InStr(lineAfter, "[")
        If i = 0 Then
            Return MyBase.FixLine()
        End If
        Dim s As String = Left(lineAfter, i - 1)
        lineAfter = Mid(lineAfter, i)
        i = InStr(lineAfter, "Out")
        If i = 0 Then
            Return MyBase.FixLine()
        End If
        ' E.g. 'int [Out] x' gives s = 'int ' and '[Out] x', which becomes 'int [In, Out] x'.
        lineAfter = Left(lineAfter, i - 1) & "In, Out" & Mid(lineAfter, i + 3)

        Dim s1 As String = LineBeforeColumn() & s & lineAfter

        Fixed = True
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.In_attribute_added)

        Return s1
    End Function
    Public Function AttributeName() As String
        Return ErrorTextWord(1)
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS0662"
    End Function
End Class
