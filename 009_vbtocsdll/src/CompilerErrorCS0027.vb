''' <summary>
''' Removes the five characters "this." at the error column while keeping the text before and after
''' it. It then marks the line fixed and records a conversion note that this was removed.
''' </summary>
Public NotInheritable Class CompilerErrorCS0027
    Inherits CompilerError

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim rightPart As String
        Dim result As String

        'Just remove the "this." while keeping the rest of the line
        rightPart = LineAfterColumn()
        ' Expects the text after the column to begin with "this."; Right keeps everything past
        ' those five characters.
        result = LineBeforeColumn() & Right(rightPart, rightPart.Length - 5)

        Fixed = True
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.this_removed)
        Return result
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0027"
    End Function

End Class
