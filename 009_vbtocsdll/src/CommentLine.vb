' Line made only of a comment, converted to a // comment or, for documentation comments, a ///
' comment. It reports itself as not significant.
Option Strict On
Public NotInheritable Class CommentLine
    Inherits NonAggregateLogicalLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

#Region "Loading from undefined line"

    Public Overrides Function IsCommentLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Matches when the first token is a comment, or when the line has exactly two tokens: a line
    ''' continuation or an attribute token followed by a comment. An empty line never matches.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.TokenCount = 0 Then Return False
            If u.FirstToken.IsCommentToken Then Return True

            If u.TokenCount = 2 Then
                'line continuation followed by comment
                If u.FirstToken.IsLineContinuationToken() AndAlso u.SecondToken.IsCommentToken() Then Return True
                If u.FirstToken.IsAttributeToken() AndAlso u.SecondToken.IsCommentToken() Then Return True

            End If
            Return False
        End Get


    End Property

#End Region

#Region "Converting to Target Language"

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim rv As String
        Dim s As String = Comment
        ' A stored comment beginning with two more apostrophes is a documentation comment. Those
        ' two are replaced by ///, so "'' <summary>" becomes "/// <summary>". Other comments are
        ' only prefixed with //.
        If s Like "''*" Then
            If Comment.Length = 2 Then
                rv = "///"
            Else
                rv = "///" + Mid(Comment, 3)
            End If
        Else
            rv = "//" + Comment
        End If
        Return rv
    End Function
#End Region

    Public Overrides ReadOnly Property IsSignificant() As Boolean
        Get
            Return False
        End Get
    End Property
End Class
