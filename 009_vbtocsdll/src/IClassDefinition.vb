''' <summary>
''' Class definition exposing its name, superclass chain and underlying converter object.
''' </summary>
Public Interface IClassDefinition
    Inherits IIdentifierDefinition
    ReadOnly Property Superclass() As IClassDefinition
    ReadOnly Property Self() As VBConverterObject
    ReadOnly Property Name() As String
End Interface
