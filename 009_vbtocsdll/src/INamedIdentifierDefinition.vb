''' <summary>
''' A member that has a name of its own: the terms naming it, the references to it, and what kind of
''' name it is.
''' </summary>
Public Interface INamedIdentifierDefinition
    Inherits IMember
    ReadOnly Property Self() As VBConverterObject
    Property References() As TermCollection
    Property Terms() As TermCollection
    Function IsTypeDefinition() As Boolean
    Function IsDefaultProperty() As Boolean
    ''' <summary>
    ''' DefaultPropertyType is consulted when a reference passes arguments to a type that has a
    ''' default property.
    ''' </summary>
    Function IsTypeWithDefaultProperty() As Boolean
    Function DefaultPropertyType() As IIdentifierDefinition
    Function IsClassNameToken() As Boolean
    Function IsRoutineNameToken() As Boolean
    Function IsVariableNameToken() As Boolean
    Function IsArgumentNameToken() As Boolean
    Function Description() As String
    Function ImplementsCollectionInterface() As Boolean
    Function IsStruct() As Boolean
    Function LogicalLine() As LogicalLine
    Function FullName() As String
End Interface
