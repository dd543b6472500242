''' <summary>
''' Abstract defining-identifier token for the name of a declared external method.
''' ExternalMethodLine subclasses return one from NameToken, and Parse fails when they return
''' Nothing.
''' </summary>
Public MustInherit Class ExternalMethodNameToken
    Inherits DefiningIdentifierToken

    Public Overloads Overrides Function IsExternalMethodNameToken() As Boolean
        Return True
    End Function

    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal t As Token)
        MyBase.new(t)
    End Sub

    Protected Sub New( _
    ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
    ByVal logicalLineIndex As Integer, _
    ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.new(logicalLineTokenCollection, logicalLineIndex, _
        value, inAttribute)
    End Sub

End Class
