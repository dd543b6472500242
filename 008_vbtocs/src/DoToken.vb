''' <summary>
''' Keyword token for Do, reporting itself as a Do token and giving its keyword text.
''' </summary>
Public NotInheritable Class DoToken
    Inherits KeywordToken
    Public Overrides Function IsDoToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Do"
        End Get
    End Property
End Class
