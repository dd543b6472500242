''' <summary>
''' Replaces an invalid attribute target at the column with the target named in word 17 of the error
''' text, with its comma stripped, and records a note. If the text after the column does not begin
''' with '[', the bad target and ':', the base handles the line.
''' </summary>
Public NotInheritable Class CompilerErrorCS0657
    Inherits CompilerError

    Public Sub New()

    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim lineAfter As String = LineAfterColumn()
        ' Length + 2 covers the '[' and the ':' around the target. E.g. bad 'return' and good
        ' 'method' turn '[return: Foo]' into '[method: Foo]'.
        If Left(lineAfter, BadAttributeModifier.Length + 2) = "[" & BadAttributeModifier() & ":" Then
            Dim s As String = LineBeforeColumn() & "[" & _
                         GoodAttributeModifier() & ":" & _
                         Right(lineAfter, lineAfter.Length - (BadAttributeModifier.Length + 2))
            Fixed = True
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Attribute_modifier_changed)

            Return s
        Else
            Return MyBase.FixLine()
        End If
    End Function
    Private Function BadAttributeModifier() As String
        Return ErrorTextWord(0)
    End Function
    Private Function GoodAttributeModifier() As String
        Dim s As String = ErrorTextWord(17)
        s = Replace(s, ",", "")
        Return s
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS0657"
    End Function

End Class
