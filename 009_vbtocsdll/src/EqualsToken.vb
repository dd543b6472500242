''' <summary>
''' Equals sign token that is written out either as a comparison or as an assignment, depending on
''' where it sits in its logical line.
''' </summary>
Public NotInheritable Class EqualsToken
Inherits AssignmentToken

    Public Overrides Function IsEqualsToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "="
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' The = becomes == inside a boolean line, an argument or an operator line, or when an
        ' assignment token appears earlier on the same line, as in x = a = b, where the second =
        ' compares.
        If IsInBooleanLine() OrElse _
        HasPreviousAssignmentToken OrElse _
        IsInArgument() OrElse _
        LogicalLine.IsOperatorLine Then Return "=="
        Return "="
    End Function

    Private Function HasPreviousAssignmentToken() As Boolean
        Try
            Dim c As LogicalLine = LogicalLine
            Dim i As Integer
            ' The scan runs from the line's first logical token up to, but not including, this
            ' token.
            For i = LogicalLine.FirstLogicalToken.LogicalLineIndex To LogicalLineIndex - 1
                If LogicalLine.Tokens.Token(i).IsAssignmentToken Then Return True
            Next i
            Return False
        Catch ex As System.Exception
            ModMain.HandleException(Project, ex)
            Return False
        End Try
    End Function

End Class
