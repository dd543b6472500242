''' <summary>
''' Keyword token for Default that answers True to IsDefaultToken and translates to empty text, so
''' the keyword is dropped from the output.
''' </summary>
Public NotInheritable Class DefaultToken
    Inherits KeywordToken

    Overrides Function IsDefaultToken() As Boolean
        Return True
    End Function
    ReadOnly Overrides Property Keyword() As String
        Get
            Return "Default"
        End Get
    End Property
    Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ""
    End Function

End Class
