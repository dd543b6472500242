''' <summary>
''' Name token for an operator declaration, built by OperatorLine from the operator's symbol or
''' CType keyword. All three constructors pass straight through to RoutineNameToken, and
''' IsOperatorNameToken distinguishes it from other routine names.
''' </summary>
Public NotInheritable Class OperatorNameToken
    Inherits RoutineNameToken

    Public Sub New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub
    Public Overrides Function IsOperatorNameToken() As Boolean
        Return True
    End Function

End Class
