' Visibility token for the Protected keyword. It reports itself as a protected token and converts
' to lowercase 'protected' in the target language.
Option Strict On
Option Explicit On


Public NotInheritable Class ProtectedToken
    Inherits VisibilityToken

    Public Overrides Function IsProtectedToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Protected"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "protected"
    End Function

End Class
