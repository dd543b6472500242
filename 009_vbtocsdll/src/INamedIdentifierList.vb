''' <summary>
''' A list of named definitions that hands back the object behind it.
''' </summary>
Public Interface INamedIdentifierList
    ReadOnly Property Self() As VBConverterObject
End Interface
