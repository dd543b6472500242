' Abstract base for shift operator tokens, so each subclass answers True to IsShiftToken.
Option Explicit On 

Public MustInherit Class ShiftToken
    Inherits OperatorToken
    Protected Sub New()
        MyBase.New()
    End Sub
    Public Overrides Function IsShiftToken() As Boolean
        Return True
    End Function
End Class
