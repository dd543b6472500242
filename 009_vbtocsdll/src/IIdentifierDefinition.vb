''' <summary>
''' Common view of any named definition, whether declared in the converted source or external.
''' Type inference and conversion query it without knowing the concrete class.
''' </summary>
Public Interface IIdentifierDefinition
    Inherits IVBConverterObject
    Function IsStruct() As Boolean
    Property References() As TermCollection
    Property Terms() As TermCollection
    Function IsIndexable() As Boolean
    Function IsClassNameToken() As Boolean
    Function IsSubNameToken() As Boolean
    Function IsArgumentNameToken() As Boolean
    Function IsVariableNameToken() As Boolean
    Function IsTypeNameToken() As Boolean
    ReadOnly Property ModuleName() As String
    Function IsMethod() As Boolean
    Function IsRoutineNameToken() As Boolean
    ReadOnly Property IsArray() As Boolean
    Function Description() As String
    Function IsDefaultProperty() As Boolean
    ''' <summary>
    ''' DefaultPropertyType is consulted when a reference passes arguments to a type that has a
    ''' default property.
    ''' </summary>
    Function IsTypeWithDefaultProperty() As Boolean
    Function DefaultPropertyType() As IIdentifierDefinition
    Function IsTypeDefinition() As Boolean
    Function TargetLanguageEventHandler(ByVal delegateTokens As DelegateTokenCollection, Optional ByVal qualifier As String = "") As String
    Function Constructors() As SameNamedMethods
    Function ImplementsCollectionInterface() As Boolean


    Function LogicalLine() As LogicalLine

    Function FullName() As String
    Function SystemType() As System.Type
    Function IsExternalObject() As Boolean
    Function IsShared() As Boolean

    Function IsVariable() As Boolean
    Function IsProperty() As Boolean
    Function IsField() As Boolean
    Function IsUnknown() As Boolean
    Function DefaultPropertyName() As String
End Interface
