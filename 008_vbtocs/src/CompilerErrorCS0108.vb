''' <summary>
''' Adds the new modifier to a member that hides an inherited one, placing it after a leading access
''' keyword or at the front.
''' </summary>
Public NotInheritable Class CompilerErrorCS0108
    Inherits CompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim s As String

        ' Trimming drops the indentation. Example: 'public void F()' gives Mid from 7, ' void
        ' F()', so the result is 'public new void F()'. A line starting with none of the three
        ' keywords becomes 'new ' plus the line.
        s = LineText.Trim

        If s Like "public*" Then
            s = "public new" & Mid(s, 7)
        ElseIf s Like "protected*" Then
            s = "protected new" & Mid(s, 10)
        ElseIf s Like "private*" Then
            s = "private new" & Mid(s, 8)
        Else
            s = "new " & s
        End If

        Fixed = True
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.New_added)
        Return s
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0108"
    End Function


End Class
