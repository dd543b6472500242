''' <summary>
''' Token range holding a SyncLock expression. It only forwards its constructors to TokenCollection.
''' </summary>
Public NotInheritable Class SyncLockTokenCollection

	Inherits TokenCollection
	
	Public Sub New()
		MyBase.New()
		
	End Sub
	
	Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
		MyBase.New(tokenCollection, startIndex, endIndex)
		
	End Sub
End Class
