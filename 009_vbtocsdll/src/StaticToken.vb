''' <summary>
''' Modifier token for the Static keyword. It identifies itself through IsStaticToken and is written
''' out as lowercase "static".
''' </summary>
Public NotInheritable Class StaticToken
    Inherits ModifierToken

    Overrides Function IsStaticToken() As Boolean
        Return True
    End Function

    Overrides ReadOnly Property Keyword() As String
        Get
            Return "Static"
        End Get
    End Property

    Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "static"
    End Function
End Class
