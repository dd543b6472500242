''' <summary>
''' Abstract base for shift operator tokens, marking them through IsShiftToken.
''' </summary>
Public MustInherit Class ShiftToken
    Inherits OperatorToken

    Protected Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsShiftToken() As Boolean
        Return True
    End Function
End Class
