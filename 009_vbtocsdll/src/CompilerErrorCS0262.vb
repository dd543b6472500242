Imports System.CodeDom.Compiler
Public Class CompilerErrorCS0262
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim result As String, strippedText As String, accessorToken As String, replacementAccessor As String
        Dim words() As String

        strippedText = StripWhitespace(LineText())

        words = Split(strippedText, " ")

        ' The first word is taken as the accessibility; any word not listed leaves the replacement
        ' empty, so that word is simply dropped.
        accessorToken = words(0)
        replacementAccessor = ""

        Select Case accessorToken
            Case "internal"
                replacementAccessor = ""
            Case "public"
                replacementAccessor = ""
            Case "protected"
                replacementAccessor = ""
            Case "private"
                replacementAccessor = ""
        End Select

        ' Example: "internal class Foo" gives "" & " " & " class Foo", and Trim leaves "class
        ' Foo". For "public partial class Foo" the old word is dropped the same way, and Trim
        ' leaves "partial class Foo".
        result = replacementAccessor & " " & Mid(strippedText, accessorToken.Length + 1)

        result = result.Trim()

        Fixed = True
        Return result
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0262"
    End Function
End Class
