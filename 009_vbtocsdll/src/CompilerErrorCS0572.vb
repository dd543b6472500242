''' <summary>
''' Rewrites a CS0572 reference by replacing the identifier before the column, and the type name
''' after it, with the path given in word 9 of the error text, then records a note.
''' </summary>
Public NotInheritable Class CompilerErrorCS0572
    Inherits CompilerError

    Public Sub New()

    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim lineAfter As String = LineAfterColumn()
        Dim curLineBefore As String = LineBeforeColumn()
        ' IdentifierLengthBackwords measures the identifier that ends at the column, and that
        ' identifier is cut from the text before it.
        Dim typeLength As Integer = ModMain.IdentifierLengthBackwords(curLineBefore)
        Dim lineBefore As String = Left(curLineBefore, curLineBefore.Length - typeLength)
        lineBefore = lineBefore & PathToType()
        ' TypeName's length is dropped from the front of the text after the column; TypeName is
        ' word 0 with colons removed.
        lineBefore = lineBefore & Right(lineAfter, lineAfter.Length - TypeName.Length)
        Fixed = True
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Expression_changed_to_reference_type)

        Return lineBefore
    End Function
    Public Function TypeName() As String
        Return Replace(ErrorTextWord(0), ":", "")
    End Function

    Public Function PathToType() As String
        Return ErrorTextWord(9)

    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0572"
    End Function
End Class
