''' <summary>
''' Removes the first 'new' from a line whose new modifier is reported as unneeded.
''' </summary>
Public NotInheritable Class CompilerErrorCS0109
    Inherits CompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim s As String, i As Integer

        s = LineText()
        i = InStr(s, "new")

        ' With no 'new' found, the line comes back unchanged and Fixed is not set.
        If i = 0 Then Return s

        Dim result As String = ""
        If i > 1 Then result = Left(s, i - 1)
        ' Skips 'new' plus the one character after it. Example: 'public new void F()' (length 19,
        ' i = 8) keeps 'public ' and the last 8 characters, 'void F()'.
        If (s.Length - i - 3) > 0 Then result = result & Right(s, s.Length - i - 3)
        Fixed = True
        Return result
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0109"
    End Function

End Class
