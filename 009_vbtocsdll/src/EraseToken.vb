''' <summary>
''' Keyword token for Erase: it answers True to IsEraseToken and its keyword text is Erase.
''' </summary>
Public NotInheritable Class EraseToken
Inherits KeywordToken

    Public Overrides Function IsEraseToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Erase"
        End Get
    End Property

End Class
