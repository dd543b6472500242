''' <summary>
''' Abstract keyword token that answers True to IsOperatorToken. Its constructors forward to
''' KeywordToken, with or without a logical line position.
''' </summary>
Public MustInherit Class OperatorToken
    Inherits KeywordToken

    Protected Sub New()
        MyBase.new()
    End Sub

    Protected Sub New( _
    ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
    ByVal logicalLineIndex As Integer, _
    ByVal isInAttribute As Boolean)

        MyBase.new(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
    End Sub

    Public Overrides Function IsOperatorToken() As Boolean
        Return True
    End Function

End Class
