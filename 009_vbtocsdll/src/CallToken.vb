''' <summary>
''' Keyword token for Call, identified through IsCallToken.
''' </summary>
Public NotInheritable Class CallToken
    Inherits KeywordToken


    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Call"
        End Get
    End Property

    Public Overrides Function IsCallToken() As Boolean
        Return True
    End Function

End Class
