''' <summary>
''' Keyword token for Implements, which ImplementsLine.Match detects through IsImplementsToken.
''' </summary>
Public NotInheritable Class ImplementsToken

    Inherits KeywordToken

    Sub New()

        MyBase.New()

    End Sub

    Public Overrides Function IsImplementsToken() As Boolean

        Return True

    End Function

    Overrides ReadOnly Property Keyword() As String
        Get
            Keyword = "Implements"
        End Get
    End Property

End Class
