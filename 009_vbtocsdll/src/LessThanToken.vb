''' <summary>
''' Less-than relational operator token; it answers True to IsLessThanToken and reports "&lt;" as
''' its keyword text.
''' </summary>
Public NotInheritable Class LessThanToken
    Inherits RelationalOperatorToken

    Public Overrides Function IsLessThanToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "<"
        End Get
    End Property

End Class
