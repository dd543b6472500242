''' <summary>
''' Handles an unused private field: the first "private " on the trimmed line becomes "protected ".
''' A line without that text is commented out instead.
''' </summary>
Public NotInheritable Class CompilerErrorCS0169
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Overrides Function FixLine() As String

        Dim line As String = Trim(LineText)
        Dim p As Integer = InStr(line, "private ")
        If p = 0 Then
            Fixed = True
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Unused_private_field_commented_out)
            Return "//" & LineText()
        End If

        ' Mid from p + 8 skips the eight characters of "private ", so "private int x;" becomes
        ' "protected int x;".
        line = Left(line, p - 1) & "protected " & Mid(line, p + 8)
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Unused_private_field_changed_to_protected)

        Fixed = True
        Return line

    End Function

    Overrides Function ErrorNumber() As String
        Return "CS0169"
    End Function

End Class
