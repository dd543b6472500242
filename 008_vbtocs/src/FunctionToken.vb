''' <summary>
''' Represents the Function keyword, answering true to IsFunctionToken; FunctionLine.Match looks for
''' this token type to recognize declarations.
''' </summary>
Public NotInheritable Class FunctionToken
    Inherits KeywordToken

    Public Overrides Function IsFunctionToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Function"
        End Get
    End Property
End Class
