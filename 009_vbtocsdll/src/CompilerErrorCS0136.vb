''' <summary>
''' Removes the leading identifier from the trimmed line, turning a repeated declaration such as
''' "int x = 5;" into the assignment "x = 5;".
''' </summary>
Public NotInheritable Class CompilerErrorCS0136
    Inherits CompilerError
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String

        Dim s As String = LineText().Trim
        s = Mid(s, IdentifierLength(s) + 1).Trim
        ' If nothing remains, or the rest does not start like an identifier, the line is returned
        ' as is and Fixed stays false.
        If s.Length = 0 OrElse Not (Char.IsLetter(s(0)) OrElse s(0) = "_"c OrElse s(0) = "@"c) Then Return LineText()
        Fixed = True
        Return s

    End Function

    Private Function VarName() As String
        Return ErrorTextWord(4)
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS0136"
    End Function
End Class
