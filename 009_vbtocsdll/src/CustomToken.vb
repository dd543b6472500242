''' <summary>
''' Modifier token for VB's Custom keyword on event declarations. It reports itself as a custom
''' token and writes nothing in C#, because C# events take no such modifier.
''' </summary>
Public NotInheritable Class CustomToken
    Inherits ModifierToken

    Public Overrides Function IsCustomToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Custom"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ""
    End Function
End Class
