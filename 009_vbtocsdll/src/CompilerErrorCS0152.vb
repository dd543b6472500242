''' <summary>
''' Comments out a duplicate case block by walking target lines forward from the error line. It then
''' adds a conversion note and defers to the base comment-out fix.
''' </summary>
Public NotInheritable Class CompilerErrorCS0152
    Inherits CompilerErrorCommentOutLine
    'duplicate case label
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function FixLine() As String
        'Force fix this to avoid the errors entirely and just comment out the case block
        Dim tl As TargetLine
        tl = Me.TargetLine
        Dim n As Integer
        n = 0
        ' n tracks brace depth and is updated before the stop tests. At depth 0, a case or default
        ' line ends the walk. A closing brace that takes depth below 0 is left uncommented and
        ' ends the walk, as does running out of lines.
        Do While n >= 0 AndAlso Not IsNothing(tl)
            If tl.IsStartingBracket Then n += 1
            If tl.IsEndingBracket Then n -= 1
            If n = 0 Then
                If tl.IsCaseStatement Then Exit Do
                If tl.IsDefaultStatement Then Exit Do
            End If
            If Not n < 0 Then
                tl.CommentOutLine()
            End If
            tl = tl.NextTargetLine
        Loop
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Case_block_commented_out)
        Return MyBase.FixLine()
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS0152"
    End Function
    Protected Overrides Function ForceFix() As Boolean
        Return True
    End Function
End Class
