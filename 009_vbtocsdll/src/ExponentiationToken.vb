''' <summary>
''' Mathematical operator token for the source keyword "^", which identifies itself through
''' IsExponentiationToken.
''' </summary>
Public NotInheritable Class ExponentiationToken
    Inherits MathematicalOperatorToken
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "^"
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' The target text is "^^", not the source keyword, and the qualifier is ignored.
        Return "^^"
    End Function
    Public Overrides Function IsExponentiationToken() As Boolean
        Return True
    End Function

End Class
