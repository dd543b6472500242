''' <summary>
''' Name token for a custom event declaration, created by CustomEventLine. Each constructor passes
''' straight to AggregateNameToken, so only the type tells this name apart.
''' </summary>
Public Class CustomEventNameToken
    Inherits AggregateNameToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.new(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal InAttribute As Boolean)
        MyBase.new(logicalLineTokenCollection, logicalLineIndex, value, InAttribute)
    End Sub
End Class
