''' <summary>
''' Adds the "new" modifier for a member that hides an inherited one (CS0108). The line is trimmed,
''' and the case-sensitive Like tests put "new" right after a leading public, protected or private
''' keyword, e.g. "public int Count;" becomes "public new int Count;". Any other line gets "new "
''' prefixed, and every call marks the error fixed with a note.
''' </summary>
Public NotInheritable Class CompilerErrorCS0108
	Inherits CompilerError
	Sub New()
	End Sub
	Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub
	Public Overrides Function FixLine() As String
        Dim trimmedLine As String = LineText.Trim
        If trimmedLine Like "public*" Then
            trimmedLine = "public new" & Mid(trimmedLine, 7)
        ElseIf trimmedLine Like "protected*" Then
            trimmedLine = "protected new" & Mid(trimmedLine, 10)
        ElseIf trimmedLine Like "private*" Then
            trimmedLine = "private new" & Mid(trimmedLine, 8)
        Else
            trimmedLine = "new " & trimmedLine
        End If
        Fixed = True
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.New_added)
        Return trimmedLine
    End Function
	Public Overrides Function ErrorNumber() As String
		ErrorNumber = "CS0108"
	End Function
End Class
