' Operator token for "+"; it answers True to IsStringOperator because "+" can join strings as well
' as add numbers.
Option Explicit On
Option Strict On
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
