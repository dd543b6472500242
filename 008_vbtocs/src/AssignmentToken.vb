' Abstract base for assignment operator tokens. It fixes IsAssignmentToken to True with
' NotOverridable, so no subclass can change that answer, and passes both constructor forms
' straight to OperatorToken.
Option Strict Off
Option Explicit On 

Public MustInherit Class AssignmentToken 'Pseudo
    Inherits OperatorToken
    Protected Sub New()
        MyBase.New()
    End Sub
    Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
    End Sub

    Public NotOverridable Overrides Function IsAssignmentToken() As Boolean
        Return True
    End Function
End Class
