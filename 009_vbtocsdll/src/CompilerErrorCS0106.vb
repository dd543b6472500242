''' <summary>
''' Removes an invalid modifier (CS0106) by cutting its first case-sensitive occurrence, taken from
''' ErrorTextWord(2), out of the line text. For example, "public static int x" with "static" becomes
''' "public  int x", so both spaces remain. A missing modifier defers to MyBase.FixLine.
''' </summary>
Public NotInheritable Class CompilerErrorCS0106
	Inherits CompilerError
	Sub New()
	End Sub
	Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub
	Public Overrides Function FixLine() As String
        Dim modifierPosition As Integer
        Dim line As String = LineText()
        modifierPosition = InStr(line, Modifier())
        If modifierPosition = 0 Then Return MyBase.FixLine()
        FixLine = Left(line, modifierPosition - 1) & Mid(line, modifierPosition + Modifier.Length)
        Fixed = True
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Invalid_modifier_removed)
    End Function
	Private Function Modifier() As String
		Return ErrorTextWord(2)
    End Function
	Public Overrides Function ErrorNumber() As String
		ErrorNumber = "CS0106"
	End Function
End Class
