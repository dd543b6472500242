' Name token for a property declaration. Although it derives from the routine name token, it
' answers True to IsPropertyNameToken and False to IsMethodNameToken.
Option Strict On
Option Explicit On


Public NotInheritable Class PropertyNameToken
    Inherits RoutineNameToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal InAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, InAttribute)
    End Sub

    Public Overrides Function IsPropertyNameToken() As Boolean
        Return True
    End Function

    Public Overrides Function IsMethodNameToken() As Boolean
        Return False
    End Function
End Class
