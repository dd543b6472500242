Public NotInheritable Class ColonEqualsToken
    Inherits AssignmentToken

    Public Sub New()
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
    End Sub

    Public Overrides Function IsColonEqualsToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return ":="
        End Get
    End Property

    ''' <summary>
    ''' Only inside an attribute does := become C#'s "=". Everywhere else this token writes nothing.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        'Only comes up with headers when a keyword does not match due to
        'a hidden character in the keyword.
        If IsInAttribute Then
            Return "="
        End If
        Return ""
    End Function
End Class
