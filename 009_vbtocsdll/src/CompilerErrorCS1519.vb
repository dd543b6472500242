''' <summary>
''' Handles CS1519. When the offending token is else and the previous target line is a closing
''' bracket, that bracket line is blanked and Fixed is set; in all cases the base FixLine then
''' builds the result.
''' </summary>
Public Class CompilerErrorCS1519
    Inherits CompilerError
    Sub New()

    End Sub

    Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "CS1519"
    End Function

    Public Overrides Function FixLine() As String
        ' The bracket line's text is emptied rather than unlinked, so the TargetLine chain keeps
        ' its shape.
        If Token() = "else" AndAlso TargetLine.PreviousTargetLine.IsEndingBracket Then
            TargetLine.PreviousTargetLine.Text = ""
            Fixed = True
            Return MyBase.FixLine()
        Else
            Return MyBase.FixLine()
        End If
    End Function

    Private Function Token() As String
        Return ErrorTextWord(2)
    End Function

    Protected Overrides Function ForceFix() As Boolean
        Return True
    End Function

End Class
