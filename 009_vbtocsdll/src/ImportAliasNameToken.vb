''' <summary>
''' Defining identifier for the alias in an aliased Imports clause; ImportDefinition builds it from
''' the first token of a three-token span.
''' </summary>
Public NotInheritable Class ImportAliasNameToken

    Inherits DefiningIdentifierToken

    Sub New()

        MyBase.New()

    End Sub

    Sub New(ByVal t As Token)

        MyBase.new(t)

    End Sub

    Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)

        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)

    End Sub

    Public Overrides Function IsImportAliasNameToken() As Boolean

        Return True

    End Function

End Class
