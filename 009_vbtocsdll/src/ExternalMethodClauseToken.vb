''' <summary>
''' Abstract base for the string tokens of a Declare statement's Lib and Alias clauses. Its
''' protected constructors only forward to StringToken, and every subclass answers True to
''' IsExternalMethodClauseToken.
''' </summary>
Public MustInherit Class ExternalMethodClauseToken
    Inherits StringToken

    Protected Sub New()
        MyBase.new()
    End Sub

    Protected Sub New(ByVal t As Token)
        MyBase.new(t)
    End Sub

    Protected Sub New( _
    ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
    ByVal logicalLineIndex As Integer, _
    ByVal value As String, ByVal isInAttribute As Boolean)
        MyBase.new(logicalLineTokenCollection, logicalLineIndex, _
        value, isInAttribute)
    End Sub


    Public Overrides Function IsExternalMethodClauseToken() As Boolean
        Return True
    End Function

End Class
