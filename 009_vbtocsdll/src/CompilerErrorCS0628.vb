' Handles CS0628 by changing a line that starts with 'protected ' so it starts with 'public ',
' adding a note; other lines go to the base.
Option Strict On
Option Explicit On 

Public Class CompilerErrorCS0628
    Inherits CompilerError
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "CS0628"
    End Function
    Public Overrides Function FixLine() As String
        Dim ln As String = LineText.Trim()
        If ln Like "protected *" Then
            ' The line was trimmed, so indentation is lost. Mid from 10 keeps the space after
            ' protected, so 'protected int x;' becomes 'public  int x;'.
            ln = "public " & Mid(ln, 10)
            Fixed = True
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.New_protected_member_changed_to_public)
            Return ln
        End If

        Return MyBase.FixLine()
    End Function
End Class
