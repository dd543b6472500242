''' <summary>
''' Describes an identifier definition, such as a class, routine, argument, variable, property,
''' field or type. Besides the members it inherits from IVBConverterObject, implementers answer a
''' set of Is… classification queries and expose the term collections that hold the identifier's
''' terms and references. They also report default-property details, constructors, the owning
''' logical line and module name, and a matching System.Type. TargetLanguageEventHandler takes
''' delegate tokens and an optional qualifier, which defaults to an empty string.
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
    Function IsMethod() As Boolean
    Function IsRoutineNameToken() As Boolean
    Function Description() As String
    Function IsDefaultProperty() As Boolean
    Function IsTypeWithDefaultProperty() As Boolean
    Function DefaultPropertyType() As IIdentifierDefinition
    Function DefaultPropertyName() As String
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
    ReadOnly Property ModuleName() As String
    ReadOnly Property IsArray() As Boolean

End Interface
