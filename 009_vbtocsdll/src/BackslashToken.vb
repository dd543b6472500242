''' <summary>
''' Token for the backslash integer-division operator; its target-language output is /, the target's
''' division operator.
''' </summary>
Public NotInheritable Class BackslashToken
    Inherits MathematicalOperatorToken


    Public Overrides Function IsBackslashToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "\"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "/"
    End Function

End Class
