' Abstract operator-token base whose subclasses answer True to IsMathematicalOperatorToken.
Option Strict On
Public MustInherit Class MathematicalOperatorToken
    Inherits OperatorToken
    Protected Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsMathematicalOperatorToken() As Boolean
        Return True
    End Function

End Class
