''' <summary>
''' Base for the name token of a Declare statement. It flags itself as an external method name.
''' </summary>
Public MustInherit Class ExternalMethodNameToken
    Inherits DefiningIdentifierToken
    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    Public Overrides Function IsExternalMethodNameToken() As Boolean
        Return True
    End Function
End Class
