''' <summary>
''' Modifier collection created for Structure lines. It adds no behaviour and only forwards its
''' constructors to ModifierTokenCollection.
''' </summary>
Public NotInheritable Class StructureModifierTokenCollection

	Inherits ModifierTokenCollection
	
	Public Sub New()
		MyBase.New()
		
	End Sub
	
	Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
		MyBase.New(tokenCollection, startIndex, endIndex)
		
	End Sub
End Class
