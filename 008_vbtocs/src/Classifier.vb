''' <summary>
''' Abstract base that adds no members to VBConverterObject.
''' </summary>
Public MustInherit Class Classifier
	Inherits VBConverterObject

End Class
