''' <summary>
''' Abstract base for the string tokens that carry the Lib and Alias clauses of a Declare line; its
''' protected constructors forward to StringToken, and IsExternalMethodClauseToken answers True.
''' </summary>
Public MustInherit Class ExternalMethodClauseToken
    Inherits StringToken
    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute)
    End Sub

    Public Overrides Function IsExternalMethodClauseToken() As Boolean
        Return True
    End Function
End Class
