''' <summary>
''' Logical line that holds only a comment and counts as not significant. Match rejects a line with
''' no tokens. It accepts a line whose first token is a comment, or a two-token line where a line
''' continuation or an attribute token comes before the comment. Conversion emits a C#-style
''' comment.
''' </summary>
Public NotInheritable Class CommentLine
    Inherits NonAggregateLogicalLine

    Public Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsCommentLine() As Boolean
        Return True
    End Function

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.TokenCount = 0 Then Return False
            If u.FirstToken.IsCommentToken Then Return True
            If u.TokenCount = 2 Then
                'Occurs when a comment comes on a line following a line continuation character, or
                'when a comment occurs on an attribute line.
                If u.FirstToken.IsLineContinuationToken AndAlso u.SecondToken.IsCommentToken Then Return True
                If u.FirstToken.IsAttributeToken AndAlso u.SecondToken.IsCommentToken Then Return True
            End If
            Return False
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' A Comment starting with two apostrophes becomes a /// comment that keeps the text after
        ' them, so "'' note" gives "/// note" and a bare "''" gives "///". Any other Comment is
        ' prefixed with // unchanged.
        If Comment Like "''*" Then
            If Comment.Length = 2 Then
                Return "///"
            Else
                Return "///" & Mid(Comment, 3)
            End If
        Else
            Return "//" & Comment
        End If
    End Function

    Public Overrides ReadOnly Property IsSignificant() As Boolean
        Get
            Return False
        End Get
    End Property
End Class
