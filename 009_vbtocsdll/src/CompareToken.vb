''' <summary>
''' Keyword token for the word Compare; it answers True to the compare-token test that other keyword
''' tokens override.
''' </summary>
Public NotInheritable Class CompareToken
    Inherits KeywordToken

    Public Sub New()
    End Sub

    Public Overrides Function IsCompareToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Compare"
        End Get
    End Property
End Class
