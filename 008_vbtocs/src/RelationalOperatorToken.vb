Option Strict On
Option Explicit On


''' <summary>
''' Abstract base that makes each relational operator token answer True to
''' IsRelationalOperatorToken.
''' </summary>
Public MustInherit Class RelationalOperatorToken
    Inherits OperatorToken

    Protected Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsRelationalOperatorToken() As Boolean
        Return True
    End Function

End Class
