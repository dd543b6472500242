''' <summary>
''' Keyword token for Delegate; it reports itself as a delegate token and supplies that keyword
''' text.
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
