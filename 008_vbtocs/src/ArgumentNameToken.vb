''' <summary>
''' Marks a variable-style name token as a parameter name, so that it answers True to
''' IsArgumentNameToken.
''' </summary>
Public NotInheritable Class ArgumentNameToken
    Inherits VariableConstantNameToken
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal t As Token)
        MyBase.new(t)
    End Sub

    Public Overrides Function IsArgumentNameToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    Public Overrides ReadOnly Property Arguments() As ArgumentDefinitionCollection
        Get
            ' Each call returns a new empty collection, so a parameter name never reports
            ' arguments of its own.
            Return New ArgumentDefinitionCollection
        End Get
    End Property


    Public Overrides Property Type() As IIdentifierDefinition
        Get
            ' The type comes from the linked definition and is Nothing when there is none; the
            ' setter discards any value assigned.
            If Definition Is Nothing Then Return Nothing
            Return Definition.Type
        End Get
        Set(ByVal Value As IIdentifierDefinition)

        End Set
    End Property

End Class
