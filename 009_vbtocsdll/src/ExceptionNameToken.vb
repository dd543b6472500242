''' <summary>
''' Type token for an exception name; apart from the pass-through constructors, it only answers True
''' to IsExceptionNameToken so callers can single it out.
''' </summary>
Public NotInheritable Class ExceptionNameToken
Inherits TypeToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    Public Overrides Function IsExceptionNameToken() As Boolean
        Return True
    End Function

End Class
