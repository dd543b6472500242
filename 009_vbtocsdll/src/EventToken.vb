''' <summary>
''' Keyword token for Event: it answers True to IsEventToken and its keyword text is Event.
''' </summary>
Public NotInheritable Class EventToken
Inherits KeywordToken

    Public Overrides Function IsEventToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Event"
        End Get
    End Property

End Class
