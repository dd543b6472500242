''' <summary>
''' Converts the VB = sign, which is either an assignment or a comparison, into = or == by looking
''' at its context.
''' </summary>
Public NotInheritable Class EqualsToken
    Inherits AssignmentToken

    Public Sub New()
        MyBase.New()
    End Sub
    '-------------------------------------------------------------------------------
    Public Overrides Function IsEqualsToken() As Boolean
        Return True
    End Function
    '-------------------------------------------------------------------------------
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "="
        End Get
    End Property
    '-------------------------------------------------------------------------------
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        ' Comparison is assumed inside a boolean line, inside an argument, in an operator
        ' declaration, or when an assignment token appears earlier on the line. Example: in x = a
        ' = b, if the first = counts as an assignment, the second becomes ==.
        If IsInBooleanLine() OrElse HasPreviousAssignmentToken() OrElse IsInArgument() _
        OrElse Me.LogicalLine.IsOperatorLine Then Return "=="

        Return "="
    End Function
    '-------------------------------------------------------------------------------
    Private Function HasPreviousAssignmentToken() As Boolean
        Try
            Dim l As LogicalLine = Me.LogicalLine
            ' Only the tokens before this one are scanned, starting from the first logical token.
            For i As Integer = Me.LogicalLine.FirstLogicalToken.LogicalLineIndex To Me.LogicalLineIndex - 1
                If Me.LogicalLine.Tokens.Token(i).IsAssignmentToken Then Return True
            Next
            Return False
        Catch ex As Exception
            HandleException(Project, ex)
            Return False
        End Try
    End Function
    '-------------------------------------------------------------------------------
End Class
