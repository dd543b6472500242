''' <summary>
''' Keyword token for Try; TryLine tests IsTryToken on a line's first token.
''' </summary>
Public NotInheritable Class TryToken
    Inherits KeywordToken

    Overrides Function IsTryToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Try"
        End Get
    End Property

End Class
