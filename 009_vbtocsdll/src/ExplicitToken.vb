''' <summary>
''' Keyword token for the word "Explicit", which identifies itself through IsExplicitToken.
''' </summary>
Public NotInheritable Class ExplicitToken
    Inherits KeywordToken
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Explicit"
        End Get
    End Property
    Public Overrides Function IsExplicitToken() As Boolean
        Return True
    End Function
End Class
