' Adds "override" (CS0114) in front of the last word before the error column, found by splitting
' on spaces and locating that word's last occurrence with InStrLast. For example, "public void "
' becomes "public override void ".
Option Strict Off
Option Explicit On
Public NotInheritable Class CompilerErrorCS0114
	Inherits CompilerError
	Sub New()
	End Sub
	Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub
	Public Overrides Function FixLine() As String
        Try
            Dim words() As String
            Dim colAfter As String = LineAfterColumn()
            Dim colBefore As String = LineBeforeColumn()
            words = Split(colBefore, " ")
            Dim lastWord As String = words(UBound(words))
            ' A text ending in a space leaves an empty last element, so the word before it is used
            ' instead. If anything throws, the exception is logged and the whole line gets the
            ' "override " prefix.
            If lastWord.Length = 0 Then lastWord = words(UBound(words) - 1)
            Dim pos As Integer = ModMain.InStrLast(colBefore, lastWord)
            Dim newLine As String = Left(colBefore, pos - 1) & "override " & Mid(colBefore, pos) & colAfter
            Fixed = True
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Override_added)
            Return newLine
        Catch ex As Exception
            ModMain.HandleException(Project, ex)
            Fixed = True
            Return "override " & LineText()
        End Try
    End Function
	Public Overrides Function ErrorNumber() As String
		ErrorNumber = "CS0114"
	End Function
End Class
