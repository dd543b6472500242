''' <summary>
''' Handles CS1523 by inserting the keyword "case " at the reported column, recording a Case_added
''' conversion note and marking the error fixed.
''' </summary>
Public NotInheritable Class CompilerErrorCS1523
    Inherits CompilerError

    Sub New()

    End Sub

    Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Fixed = True
        InsertConversionNote(ConversionNoteType.Case_added)
        Return LineBeforeColumn() & "case " & LineAfterColumn()
    End Function

    Private Function Term() As String
        Return ErrorTextWord(3)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1523"
    End Function


End Class
