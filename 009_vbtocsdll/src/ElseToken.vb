''' <summary>
''' Keyword token for Else, which ElseLine.Match checks on a line's first logical token.
''' </summary>
Public NotInheritable Class ElseToken
    Inherits KeywordToken

    Public Overrides Function IsElseToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Else"
        End Get
    End Property

End Class
