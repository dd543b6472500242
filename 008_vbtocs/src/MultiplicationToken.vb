''' <summary>
''' Operator token for '*'; its translation is inherited from MathematicalOperatorToken, since none
''' is defined here.
''' </summary>
Public NotInheritable Class MultiplicationToken
    Inherits MathematicalOperatorToken

    Public Overrides Function IsMultiplicationToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "*"
        End Get
    End Property
End Class
