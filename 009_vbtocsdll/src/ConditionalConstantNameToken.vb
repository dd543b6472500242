''' <summary>
''' Names the symbol defined by a #Const line as a defining identifier, and reports itself as a
''' constant name token so callers can tell it from other identifiers.
''' </summary>
Public NotInheritable Class ConditionalConstantNameToken
    Inherits DefiningIdentifierToken

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)

    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)

    End Sub

#End Region

    Public Overrides Function IsConstantNameToken() As Boolean
        Return True
    End Function

End Class
