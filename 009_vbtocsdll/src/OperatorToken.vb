' Abstract base for operator keyword tokens. IsOperatorToken is True for every subclass, and the
' constructors pass the collection, index and attribute flag unchanged to KeywordToken.
Option Explicit On 

Public MustInherit Class OperatorToken
    Inherits KeywordToken

    Protected Sub New()
    End Sub

    Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
    End Sub

    Public Overrides Function IsOperatorToken() As Boolean
        Return True
    End Function
End Class
