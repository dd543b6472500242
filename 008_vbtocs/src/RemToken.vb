' Keyword token for Rem, which reports itself as a Rem token.
Option Strict On
Option Explicit On


Public NotInheritable Class RemToken
    Inherits KeywordToken

    Public Overrides Function IsRemToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Rem"
        End Get
    End Property
End Class
