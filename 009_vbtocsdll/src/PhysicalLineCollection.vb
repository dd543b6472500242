''' <summary>
''' A line collection that adds only a public parameterless constructor to LineCollection.
''' </summary>
Public NotInheritable Class PhysicalLineCollection
	Inherits LineCollection
	Public Sub New()

	End Sub
End Class
