''' <summary>
''' Queries a resolved identifier answers: indexability, sub or type name role, external origin,
''' constructors, System.Type and default property name.
''' </summary>
Public Interface IIdentifierDefinition
    Inherits IVBConverterObject, INamedIdentifierDefinition
    Function IsIndexable() As Boolean
    Function IsSubNameToken() As Boolean
    Function IsTypeNameToken() As Boolean
    Function Constructors() As SameNamedMethods
    Function SystemType() As System.Type
    Function IsExternalObject() As Boolean
    Function DefaultPropertyName() As String
End Interface
