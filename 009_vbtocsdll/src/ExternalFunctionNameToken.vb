''' <summary>
''' Name token of a declared external function; its constructors pass straight through to the base
''' class, and IsExternalFunctionNameToken lets callers tell it apart from other tokens.
''' </summary>
Public NotInheritable Class ExternalFunctionNameToken
    Inherits ExternalMethodNameToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    Public Overrides Function IsExternalFunctionNameToken() As Boolean
        Return True
    End Function

End Class
