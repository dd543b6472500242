''' <summary>
''' Supplies default answers for definitions that come from compiled assemblies rather than from
''' converted source, and implements IIdentifierDefinition so that they fit wherever identifier
''' definitions are used. Almost every query answers False, an empty string, Nothing or a new empty
''' collection. Subclasses such as ExternalMemberInfo override the queries that reflection can
''' answer. The class-name, routine-name, type-name and sub-name queries use the VBConverterObject
''' answers instead of fixed values.
''' </summary>
Public MustInherit Class ExternalObject
    Inherits VBConverterObject
    Implements IIdentifierDefinition

    ''' <summary>
    ''' Has no Implements clause here, and each read creates a new collection, so changes made to
    ''' the returned object are not kept.
    ''' </summary>
    Public Overridable ReadOnly Property Arguments() As ArgumentDefinitionCollection
        Get
            Return New ArgumentDefinitionCollection
        End Get
    End Property

    Public Overridable Function Constructors() As SameNamedMethods Implements IIdentifierDefinition.Constructors
        ' A new SameNamedMethods under the constructor name New is made on each call.
        Return New SameNamedMethods("New")
    End Function

    Private m_References As TermCollection
    Public Property References() As TermCollection Implements IIdentifierDefinition.References
        Get
            ' Created lazily, so this property never returns Nothing; even after Nothing is
            ' assigned, the next read makes a new collection.
            If IsNothing(m_References) Then m_References = New TermCollection
            Return m_References
        End Get
        Set(ByVal Value As TermCollection)
            m_References = Value
        End Set
    End Property

    Public Overrides Function IsExternalObject() As Boolean Implements IIdentifierDefinition.IsExternalObject
        Return True
    End Function

    Public Overrides Function IsClassNameToken() As Boolean Implements IIdentifierDefinition.IsClassNameToken
        Return MyBase.IsClassNameToken()
    End Function

    Public Overridable Property Terms() As TermCollection Implements IIdentifierDefinition.Terms
        Get
            Return Nothing
        End Get
        Set(ByVal Value As TermCollection)
        End Set
    End Property

    Public Overridable Property Type() As IIdentifierDefinition
        Get
            ' By default an external object is its own type, so type queries that follow Type come
            ' back to this object.
            Return Me
        End Get
        Set(ByVal Value As IIdentifierDefinition)
        End Set
    End Property

    Public Overrides Function IsVariableNameToken() As Boolean Implements IIdentifierDefinition.IsVariableNameToken
        Return False
    End Function

    Public Overridable ReadOnly Property ModuleName() As String Implements IIdentifierDefinition.ModuleName
        Get
            Return ""
        End Get
    End Property

    Public Overridable Function IsMethod() As Boolean Implements IIdentifierDefinition.IsMethod
        Return False
    End Function

    Public Overridable Function IsProperty() As Boolean Implements IIdentifierDefinition.IsProperty
        Return False
    End Function

    Public Overridable Function IsVariable() As Boolean Implements IIdentifierDefinition.IsVariable
        Return False
    End Function

    Public Overridable Function IsUnknown() As Boolean Implements IIdentifierDefinition.IsUnknown
        Return False
    End Function

    Public Overrides Function IsRoutineNameToken() As Boolean Implements IIdentifierDefinition.IsRoutineNameToken
        Return MyBase.IsRoutineNameToken()
    End Function

    Public Overridable ReadOnly Property IsArray() As Boolean Implements IIdentifierDefinition.IsArray
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Has no Implements clause; subclasses override it, and the base resolves no term.
    ''' </summary>
    Public Overridable ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overridable Function Description() As String Implements IIdentifierDefinition.Description
        Return ""
    End Function

    Public Overridable Function IsDefaultProperty() As Boolean Implements IIdentifierDefinition.IsDefaultProperty
        Return False
    End Function

    Public Overridable Function IsTypeWithDefaultProperty() As Boolean Implements IIdentifierDefinition.IsTypeWithDefaultProperty
        Return False
    End Function

    Public Overridable Function IsTypeDefinition() As Boolean Implements IIdentifierDefinition.IsTypeDefinition
        Return False
    End Function

    Public Overridable Function TargetLanguageEventHandler(ByVal delegateTokens As DelegateTokenCollection, Optional ByVal qualifier As String = "") As String Implements IIdentifierDefinition.TargetLanguageEventHandler
        Return ""
    End Function

    Public Overridable Function ImplementsCollectionInterface() As Boolean Implements IIdentifierDefinition.ImplementsCollectionInterface
        Return False
    End Function

    Public Overrides Function IsArgumentNameToken() As Boolean Implements IIdentifierDefinition.IsArgumentNameToken
        Return False
    End Function

    Public Overridable Function IsStruct() As Boolean Implements IIdentifierDefinition.IsStruct
        Return False
    End Function

    ''' <summary>
    ''' Not overridable, so every external object reports that it has no logical line.
    ''' </summary>
    Public Function LogicalLine() As LogicalLine Implements IIdentifierDefinition.LogicalLine
        Return Nothing
    End Function

    Public Overridable Function FullName() As String Implements IIdentifierDefinition.FullName
        Return ""
    End Function

    Public Overridable Function DefaultPropertyType() As IIdentifierDefinition Implements IIdentifierDefinition.DefaultPropertyType
        Return Nothing
    End Function

    Public Overridable Function SystemType() As System.Type Implements IIdentifierDefinition.SystemType
        ' Object is the fallback runtime type when a subclass knows nothing more specific.
        Return GetType(Object)
    End Function

    Public Overridable Function IsIndexable() As Boolean Implements IIdentifierDefinition.IsIndexable
        Return False
    End Function

    Public Overrides Function IsTypeNameToken() As Boolean Implements IIdentifierDefinition.IsTypeNameToken
        Return MyBase.IsTypeNameToken()
    End Function

    Public Overrides Function IsSubNameToken() As Boolean Implements IIdentifierDefinition.IsSubNameToken
        Return MyBase.IsSubNameToken()
    End Function

    Public Overridable Function IsShared() As Boolean Implements IIdentifierDefinition.IsShared
        Return False
    End Function

    Public Overridable Function IsField() As Boolean Implements IIdentifierDefinition.IsField
        Return False
    End Function

    Public Overridable Function DefaultPropertyName() As String Implements IIdentifierDefinition.DefaultPropertyName
        Return ""
    End Function
End Class
