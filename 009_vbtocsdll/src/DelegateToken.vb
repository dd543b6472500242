''' <summary>
''' Keyword token for Delegate. DelegateLine uses its position to locate the modifiers, the name and
''' the arguments.
''' </summary>
Public NotInheritable Class DelegateToken
    Inherits KeywordToken

    Public Overrides Function IsDelegateToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Delegate"
        End Get
    End Property

End Class
