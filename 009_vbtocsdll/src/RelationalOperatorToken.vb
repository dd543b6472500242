' Abstract base for relational operator tokens; every derived token answers
' IsRelationalOperatorToken with True.
Option Strict Off
Option Explicit On
Public MustInherit Class RelationalOperatorToken
	Inherits OperatorToken
    Protected Sub New()
        MyBase.New()
    End Sub

	Public Overrides Function IsRelationalOperatorToken() As Boolean
		
		' Overrides the empty virtual method in BaseToken
		'###############################################################################
		
		Return True
		
	End Function
End Class
