''' <summary>
''' Abstract subclass of VBConverterObject that adds no members.
''' </summary>
Public MustInherit Class Classifier
    Inherits VBConverterObject

End Class
