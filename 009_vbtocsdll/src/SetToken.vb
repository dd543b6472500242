''' <summary>
''' Keyword token for Set, identified through IsSetToken and the keyword text Set.
''' </summary>
Public NotInheritable Class SetToken
    Inherits KeywordToken

    Public Overrides Function IsSetToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Set"
        End Get
    End Property
End Class
