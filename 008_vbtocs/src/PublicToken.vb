' Visibility token for the Public keyword. It reports itself as a public token and converts to
' lowercase 'public' in the target language.
Option Strict On
Option Explicit On


Public NotInheritable Class PublicToken
    Inherits VisibilityToken

    Public Overrides Function IsPublicToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Public"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "public"
    End Function
End Class
