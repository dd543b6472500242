''' <summary>
''' Defines the greater-than and greater-than-or-equal relational operator tokens, each answering
''' true to its own type test and giving "&gt;" or "&gt;=" as its keyword text.
''' </summary>
Public NotInheritable Class GreaterThanToken
    Inherits RelationalOperatorToken

    Public Overrides Function IsGreaterThanToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return ">"
        End Get
    End Property
End Class

Public NotInheritable Class GreaterThanOrEqualToken
    Inherits RelationalOperatorToken

    Public Overrides Function IsGreaterThanOrEqualToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return ">="
        End Get
    End Property
End Class
