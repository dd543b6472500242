''' <summary>
''' Keyword token for TypeOf that renders as nothing, since TypeOfStatement writes the expression
''' and the type-test operator itself.
''' </summary>
Public NotInheritable Class TypeOfToken
    Inherits KeywordToken

    Overrides Function IsTypeOfToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "TypeOf"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal Qualifier As String = "") As String

        Return ""
    End Function

End Class
