''' <summary>
''' Arithmetic token for "+" that also reports itself as a string operator, because "+" can join
''' strings as well as add numbers.
''' </summary>
Public NotInheritable Class AdditionToken
    Inherits MathematicalOperatorToken

    Public Overrides Function IsAdditionToken() As Boolean
        Return True
    End Function
    Public Overrides Function IsStringOperator() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "+"
        End Get
    End Property
End Class
