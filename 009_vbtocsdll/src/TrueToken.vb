''' <summary>
''' Keyword token for True that reports itself as a true token and is written in the target language
''' as lowercase true.
''' </summary>
Public NotInheritable Class TrueToken
    Inherits BooleanValueToken

    Overrides Function IsTrueToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "True"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal Qualifier As String = "") As String

        Return "true"
    End Function

End Class
