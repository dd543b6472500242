''' <summary>
''' Comments out an unused variable through the base class. When the text after the error column
''' starts with "catch", the line is instead cut back to a bare catch.
''' </summary>
Public NotInheritable Class CompilerErrorCS0168
    Inherits CompilerErrorCommentOutLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Overrides Function FixLine() As String
        Dim before As String = LineBeforeColumn()
        Dim after As String = LineAfterColumn()
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Unreferenced_variable_commented_out)
        ' For "} catch (Exception ex)" with the column at "catch", the result is "} catch" and the
        ' rest of the line is dropped; the note is recorded on both paths.
        If after.Length >= 5 AndAlso Left(after, 5).ToUpper = "CATCH" Then
            before = before + "catch"
            Fixed = True
            Return before
        End If
        Return MyBase.FixLine
    End Function

    Overrides Function ErrorNumber() As String
        Return "CS0168"
    End Function

End Class
