''' <summary>
''' Keyword token for Each, answering True to IsEachToken and giving "Each" as its Keyword text.
''' </summary>
Public NotInheritable Class EachToken
    Inherits KeywordToken

    Public Overrides Function IsEachToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Each"
        End Get
    End Property

End Class
