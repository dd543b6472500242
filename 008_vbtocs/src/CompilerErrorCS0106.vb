''' <summary>
''' Deletes an invalid modifier, named by the third word of the error text, from the line.
''' </summary>
Public NotInheritable Class CompilerErrorCS0106
    Inherits CompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim i As Integer
        Dim result As String
        Dim m As String

        m = Modifier()

        ' Only the first occurrence is removed, and if it is absent the base class handles the
        ' line. Example: 'public static int x;' with 'static' gives i = 8 and 'public  int x;',
        ' keeping both surrounding spaces.
        i = InStr(LineText(), m)
        If i = 0 Then
            Return MyBase.FixLine()
        End If

        result = Left(LineText, i - 1) & Mid(LineText, i + m.Length)
        Fixed = True
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Invalid_modifier_removed)
        Return result
    End Function

    Private Function Modifier() As String
        Return ErrorTextWord(2)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0106"
    End Function

End Class
