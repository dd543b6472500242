''' <summary>
''' Represents the As keyword; its target-language text is an empty string, so the keyword
''' disappears from converted output.
''' </summary>
Public NotInheritable Class AsToken
    Inherits KeywordToken


    Public Overrides Function IsAsToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "As"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ""
    End Function


End Class
