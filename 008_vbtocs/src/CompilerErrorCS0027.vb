' Repairs CS0027 by deleting five characters at the error column and recording a this_removed
' conversion note.
Imports System.CodeDom.Compiler
Public NotInheritable Class CompilerErrorCS0027
    Inherits CompilerError
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, _
    ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function FixLine() As String
        Dim s0, s1, s2 As String
        s0 = LineAfterColumn()
        s1 = LineBeforeColumn()

        ' Right keeps all but the first five characters of LineAfterColumn, so the five are
        ' dropped between the two halves.
        s2 = Right(s0, s0.Length - 5)
        s0 = s1 & s2
        Fixed = True
        InsertConversionNote(ConversionNoteType.this_removed)
        Return s0
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS0027"
    End Function

End Class
