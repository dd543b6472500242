''' <summary>
''' Comments out a catch block that can never be reached by walking target lines forward from the
''' error line. It then adds a conversion note and defers to the base comment-out fix.
''' </summary>
Public NotInheritable Class CompilerErrorCS0160
    Inherits CompilerErrorCommentOutLine
    'Previous catches (unreachable code - removed anyway)
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim tl As TargetLine
        tl = Me.TargetLine
        Dim n As Integer
        n = 0
        ' Brace depth n is updated before the tests. The walk stops at the next catch line at
        ' depth 0, or at a closing brace that takes depth below 0, which stays uncommented.
        Do While n >= 0 AndAlso Not IsNothing(tl)
            If tl.IsStartingBracket Then n += 1
            If tl.IsEndingBracket Then n -= 1
            If n = 0 AndAlso tl.IsCatchLine Then Exit Do
            If Not n < 0 Then
                tl.CommentOutLine()
            End If
            tl = tl.NextTargetLine
        Loop
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Catch_block_commented_out)
        Return MyBase.FixLine()
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0160"
    End Function
    Protected Overrides Function ForceFix() As Boolean
        Return True
    End Function
End Class
