' Repairs a line flagged with CS0260 by inserting "partial " just before the first "class" in the
' line. If the line holds no "class", it falls back to the base class's repair and leaves Fixed
' unchanged.
Imports System.CodeDom.Compiler
Public Class CompilerErrorCS0260
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    ' error is "Missing partial modifier on declaration of type 'foo'; another partial declaration of this type exists"
    Public Overrides Function FixLine() As String
        Dim result As String
        Dim LineText As String
        Dim ClassIndex As Integer

        LineText = Me.LineText()

        ' InStr is 1-based and returns 0 when the text is absent, which is why 0 is the fallback
        ' test.
        ClassIndex = InStr(LineText, "class")
        If ClassIndex = 0 Then
            Return MyBase.FixLine()
        End If

        ' Example: for "public class Foo", ClassIndex is 8. The prefix is "public ", so the result
        ' is "public partial class Foo".
        result = IIf(ClassIndex = 1, "", Left(LineText, ClassIndex - 1))
        result &= "partial " & Mid(LineText, ClassIndex)

        Fixed = True
        Return result
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0260"
    End Function
End Class
