' Extends identifier definitions with a superclass link and a Self object.
Option Strict On
Option Explicit On
Public Interface IClassDefinition
    Inherits IIdentifierDefinition
    ReadOnly Property Superclass() As IClassDefinition
    ReadOnly Property Self() As VBConverterObject
End Interface
