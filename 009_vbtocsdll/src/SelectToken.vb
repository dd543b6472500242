''' <summary>
''' Keyword token for Select; IsSelectToken returning True lets SelectLine.Match recognise a line
''' starting with it.
''' </summary>
Public NotInheritable Class SelectToken
    Inherits KeywordToken

    Public Overrides Function IsSelectToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Select"
        End Get
    End Property
End Class
