''' <summary>
''' Partial modifier that becomes "partial" only when the target language is C#; for any other
''' target it emits nothing. IsPartialToken identifies it.
''' </summary>
Public NotInheritable Class PartialToken
    Inherits ModifierToken

    Public Overrides Function IsPartialToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Partial"
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.CSharp Then
            Return "partial"
        End If
        Return ""
    End Function
End Class
