''' <summary>
''' A token that refers to a definition.
''' </summary>
Public Interface IIdentifierReference
    Function Definition() As IIdentifierDefinition
End Interface
