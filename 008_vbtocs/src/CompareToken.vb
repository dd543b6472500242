''' <summary>
''' Keyword token for the VB Compare keyword; IsCompareToken returns True to identify it.
''' </summary>
Public NotInheritable Class CompareToken
    Inherits KeywordToken

    Public Overrides Function IsCompareToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Compare"
        End Get
    End Property
End Class
