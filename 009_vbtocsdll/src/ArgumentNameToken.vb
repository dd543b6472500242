Public NotInheritable Class ArgumentNameToken
    Inherits VariableConstantNameToken

    ''' <summary>
    ''' Creates an ArgumentNameToken object with a value of Nothing.
    ''' </summary>
    '''
    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Creates an ArgumentNameToken object by prependng 'ArgumentName' to the keyword of an 
    ''' existing token.
    ''' </summary>
    ''' <param name="t">Existing Token object to use to create the ArgumentNameToken object.</param>
    '''
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    ''' <summary>Returns True, indicating that this is an ArgumentName token.</summary>
    ''' <remarks>
    ''' Overridden from VBToken.
    ''' </remarks>
    Public Overrides Function IsArgumentNameToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    ''' <summary>
    ''' Always a new empty collection, so an argument name never reports arguments. Changes made to
    ''' the result are not kept.
    ''' </summary>
    Public Overrides ReadOnly Property Arguments() As ArgumentDefinitionCollection
        Get
            Return New ArgumentDefinitionCollection()
        End Get
    End Property

    ''' <summary>
    ''' The type always comes from Definition, and is Nothing when there is none. The setter
    ''' discards its value.
    ''' </summary>
    Public Overrides Property Type() As IIdentifierDefinition
        Get
            If Definition Is Nothing Then
                Return Nothing
            Else
                Return Definition.Type
            End If
        End Get

        Set(ByVal Value As IIdentifierDefinition)
        End Set
    End Property
End Class
