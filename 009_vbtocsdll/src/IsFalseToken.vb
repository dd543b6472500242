''' <summary>
''' Keyword token for IsFalse, output as the C# literal false whatever the qualifier.
''' </summary>
Public Class IsFalseToken
    Inherits KeywordToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "IsFalse"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "false"
    End Function
End Class
