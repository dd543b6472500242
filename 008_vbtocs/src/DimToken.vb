''' <summary>
''' Keyword token for Dim, reporting itself as a Dim token and giving its keyword text.
''' </summary>
Public NotInheritable Class DimToken
    Inherits KeywordToken
    Public Overrides Function IsDimToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Dim"
        End Get
    End Property
End Class
