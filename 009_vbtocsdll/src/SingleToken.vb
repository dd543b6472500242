''' <summary>
''' Keyword token for Single, recognised through IsSingleToken and carrying the keyword text Single.
''' </summary>
Public NotInheritable Class SingleToken
    Inherits KeywordToken

    Public Overrides Function IsSingleToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Single"
        End Get
    End Property
End Class
