''' <summary>
''' Base for definitions found by reflection rather than in converted source. Every query returns an
''' empty or neutral answer unless a subclass overrides it.
''' </summary>
Public MustInherit Class ExternalObject
    Inherits VBConverterObject
    Implements IIdentifierDefinition

    ''' <summary>
    ''' Each read builds a new empty collection, so anything a caller adds to the returned instance
    ''' is not seen by the next read.
    ''' </summary>
    Public Overridable ReadOnly Property Arguments() _
    As ArgumentDefinitionCollection Implements IMember.Arguments
        Get
            Return New ArgumentDefinitionCollection
        End Get
    End Property

    ''' <summary>
    ''' An empty set named "New", the VB constructor name.
    ''' </summary>
    Public Overridable Function Constructors() As SameNamedMethods Implements IIdentifierDefinition.Constructors
        ' A new instance is created on every call, so callers never share one constructor set.
        Return New SameNamedMethods("New")
    End Function

    ''' <summary>
    ''' Starts as Nothing and is filled by the References getter on first read; after that, the same
    ''' instance is returned on each read, so references added to it build up.
    ''' </summary>
    Private m_References As TermCollection
    ''' <summary>
    ''' Never returns Nothing. A missing collection, including one set to Nothing, is replaced by an
    ''' empty one on read.
    ''' </summary>
    Public Property References() As TermCollection Implements IIdentifierDefinition.References
        Get
            ' Assigning Nothing and then reading gives a new empty collection, so anything held
            ' before the assignment is dropped.
            If IsNothing(m_References) Then _
            m_References = New TermCollection
            Return m_References
        End Get
        Set(ByVal Value As TermCollection)
            m_References = Value
        End Set
    End Property

    ''' <summary>
    ''' Overrides the inherited answer with True, and the Implements clause exposes that value
    ''' through the interface as well.
    ''' </summary>
    Public Overrides Function IsExternalObject() As Boolean Implements IIdentifierDefinition.IsExternalObject
        Return True
    End Function

    ''' <summary>
    ''' Binds the interface member to the behaviour inherited from VBConverterObject rather than
    ''' giving a new answer.
    ''' </summary>
    Public Overloads Overrides Function IsClassNameToken() As Boolean Implements IIdentifierDefinition.IsClassNameToken
        Return MyBase.IsClassNameToken()
    End Function

    Public Overridable Property Terms() As _
    TermCollection Implements IIdentifierDefinition.Terms
        Get
            ' Unlike References, this getter returns Nothing, so callers must check before use.
            ' The setter discards any value it is given.
            Return Nothing
        End Get
        Set(ByVal Value As TermCollection)
            ' Do nothing.
        End Set
    End Property

    ''' <summary>
    ''' By default an external object is its own type. The setter is ignored.
    ''' </summary>
    Public Overridable Property Type() _
    As IIdentifierDefinition Implements IMember.Type
        Get
            ' Because the getter returns the object itself, following Type from an external object
            ' any number of times ends on the same object.
            Return Me
        End Get
        Set(ByVal Value As IIdentifierDefinition)
            ' Do nothing.
        End Set
    End Property

    ''' <summary>
    ''' Overrides the inherited answer with a fixed False, unlike the members here that defer to
    ''' MyBase.
    ''' </summary>
    Public Overloads Overrides Function IsVariableNameToken() As Boolean Implements IIdentifierDefinition.IsVariableNameToken
        Return False
    End Function

    Public Overridable ReadOnly Property ModuleName() As String _
    Implements IMember.ModuleName
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' This and the next few predicates all answer False, so a subclass must override each one that
    ''' fits the member it reflects.
    ''' </summary>
    Public Overridable Function IsMethod() As Boolean Implements IMember.IsMethod
        Return False
    End Function

    Public Overridable Function IsProperty() As Boolean Implements IMember.IsProperty
        Return False
    End Function

    Public Overridable Function IsVariable() As Boolean Implements IMember.IsVariable
        Return False
    End Function

    Public Overridable Function IsUnknown() As Boolean Implements IMember.IsUnknown
        Return False
    End Function

    ''' <summary>
    ''' Defers to the base answer, like the class, type and sub name checks.
    ''' </summary>
    Public Overrides Function IsRoutineNameToken() As Boolean Implements IIdentifierDefinition.IsRoutineNameToken
        Return MyBase.IsRoutineNameToken()
    End Function

    Public Overridable ReadOnly Property IsArray() As Boolean _
    Implements IMember.IsArray
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property ResolveTerm( _
    ByVal term As Term, Optional ByVal identifier As String = "", _
    Optional ByVal includeProtected As Boolean = False) As Boolean _
    Implements IMember.ResolveTerm
        Get
            ' Every combination of term, identifier and protected flag gives False, so resolving a
            ' term through this base class never finds a match.
            Return False
            ' For all intents and purposes, nothing external is
            ' interesting, and it's too much of a pain to figure
            ' out which is which.
        End Get
    End Property

    Public Overridable Function Description() As String _
    Implements IIdentifierDefinition.Description
        Return ""
    End Function

    Public Overridable Function IsDefaultProperty() As Boolean _
    Implements IIdentifierDefinition.IsDefaultProperty
        ' The default-property members agree: this gives False, IsTypeWithDefaultProperty gives
        ' False, DefaultPropertyName gives an empty string and DefaultPropertyType gives Nothing.
        Return False
    End Function

    Public Overridable Function IsTypeWithDefaultProperty() _
    As Boolean Implements IIdentifierDefinition.IsTypeWithDefaultProperty
        Return False
    End Function

    Public Overridable Function IsTypeDefinition() _
    As Boolean Implements IIdentifierDefinition.IsTypeDefinition
        Return False
    End Function

    Public Overridable Function TargetLanguageEventHandler( _
    ByVal delegateTokens As DelegateTokenCollection, _
    Optional ByVal Qualifier As String = "") As String _
    Implements IMember.TargetLanguageEventHandler
        ' Gives an empty string whatever delegate tokens or qualifier are passed in.
        Return ""
    End Function

    Public Overridable Function ImplementsCollectionInterface() _
    As Boolean Implements IIdentifierDefinition.ImplementsCollectionInterface
        Return False
    End Function

    Public Overrides Function IsArgumentNameToken() As Boolean Implements IIdentifierDefinition.IsArgumentNameToken
        ' Overrides the inherited answer with a fixed False rather than deferring to MyBase.
        Return False
    End Function

    Public Overridable Function IsStruct() As Boolean Implements IIdentifierDefinition.IsStruct
        Return False
    End Function

    ''' <summary>
    ''' Always Nothing, since external definitions have no source line.
    ''' </summary>
    Public Function LogicalLine() As LogicalLine Implements IIdentifierDefinition.LogicalLine
        ' Not Overridable, so subclasses cannot override this answer.
        Return Nothing
    End Function

    Public Overridable Function FullName() As String Implements IIdentifierDefinition.FullName
        ' An empty name by default, the same as ModuleName and Description.
        Return ""
    End Function

    Public Overridable Function DefaultPropertyType() _
    As IIdentifierDefinition Implements IIdentifierDefinition.DefaultPropertyType
        Return Nothing
    End Function

    ''' <summary>
    ''' Defaults to Object when a subclass supplies no reflected type.
    ''' </summary>
    Public Overridable Function SystemType() As Type _
    Implements IIdentifierDefinition.SystemType
        Return GetType(Object)
    End Function

    Public Overridable Function IsIndexable() As Boolean _
    Implements IIdentifierDefinition.IsIndexable
        Return False
    End Function

    Public Overloads Overrides Function IsTypeNameToken() As Boolean Implements IIdentifierDefinition.IsTypeNameToken
        ' This and the next member defer to the base class, as IsClassNameToken does.
        Return MyBase.IsTypeNameToken()
    End Function

    Public Overloads Overrides Function IsSubNameToken() As Boolean Implements IIdentifierDefinition.IsSubNameToken
        Return MyBase.IsSubNameToken()
    End Function

    Public Overridable Function IsShared() As Boolean Implements IMember.IsShared
        Return False
    End Function

    Public Overridable Function IsField() As Boolean Implements IMember.IsField
        Return False
    End Function

    Public Overridable Function DefaultPropertyName() As String _
    Implements IIdentifierDefinition.DefaultPropertyName
        Return ""
    End Function

    ''' <summary>
    ''' Gives the same object back as a VBConverterObject, so a caller holding the interface can
    ''' reach the base-class members.
    ''' </summary>
    Public Overridable ReadOnly Property Self() As VBConverterObject Implements IIdentifierDefinition.Self
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' Together with MustInherit, this Protected constructor means instances can come only from
    ''' subclasses.
    ''' </summary>
    Protected Sub New()
        MyBase.New()
    End Sub

End Class
