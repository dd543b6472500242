''' <summary>
''' Abstract literal token that answers True to IsNumericToken. Its three constructors only forward
''' to LiteralToken, either copying a token or building one from a logical line position, a value
''' and the attribute flag.
''' </summary>
Public MustInherit Class NumericToken
    Inherits LiteralToken

    Protected Sub New()
        MyBase.new()
    End Sub

    Protected Sub New( _
    ByVal t As Token)
        MyBase.new(t)
    End Sub

    Protected Sub New( _
    ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
    ByVal logicalLineIndex As Integer, _
    ByVal value As String, _
    ByVal inAttribute As Boolean)

        MyBase.new(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    Public Overrides Function IsNumericToken() As Boolean
        Return True
    End Function

End Class
