''' <summary>
''' A definition, named or not, that hands back the object behind it.
''' </summary>
Public Interface INameableOrUnnameableIdentifierDefinition
    ReadOnly Property Self() As VBConverterObject
End Interface
