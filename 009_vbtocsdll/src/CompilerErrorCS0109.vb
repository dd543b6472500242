''' <summary>
''' Removes an unneeded "new" (CS0109) at its first occurrence, along with the character that
''' follows it. For example, "public new void F()" (length 19, "new" at 8) keeps "public " plus the
''' last 8 characters, giving "public void F()". A line without "new" is returned unchanged and not
''' marked fixed.
''' </summary>
Public NotInheritable Class CompilerErrorCS0109
	Inherits CompilerError
	
	Sub New()
	End Sub
	Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub
	Public Overrides Function FixLine() As String
        Dim line As String = LineText()
        Dim pos As Integer = InStr(line, "new")
        If pos = 0 Then Return line
        Dim newLine As String = ""
        If pos > 1 Then newLine = Left(line, pos - 1)
        If line.Length - pos - 3 > 0 Then
            newLine = newLine & Right(line, line.Length - pos - 3)
        End If
        Fixed = True
        Return newLine
    End Function
	Public Overrides Function ErrorNumber() As String
		ErrorNumber = "CS0109"
	End Function
End Class
