' Type name token for numeric types that answers True to IsNumericTypeNameToken. Its three
' constructors only forward to TypeNameToken: one is empty, one copies a token, and one builds
' from a logical line position and value.
Imports System

Public NotInheritable Class NumericTypeNameToken
    Inherits TypeNameToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New( _
    ByVal t As Token)
        MyBase.new(t)
    End Sub

    Public Sub New( _
    ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
    ByVal logicalLineIndex As Integer, _
    ByVal value As String, _
    ByVal inAttribute As Boolean)

        MyBase.new(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    Public Overloads Overrides Function IsNumericTypeNameToken() As Boolean
        Return True
    End Function

End Class
