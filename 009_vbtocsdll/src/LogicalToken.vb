' Abstract operator-token base that makes IsLogicalToken return True for logical operators.
Option Strict Off
Public MustInherit Class LogicalToken
    Inherits OperatorToken

    Protected Sub New()
        MyBase.New()
    End Sub

#Region " Overridden properties "
    Public Overrides Function IsLogicalToken() As Boolean
        Return True
    End Function
#End Region

End Class
