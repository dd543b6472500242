''' <summary>
''' Name token that StructureLine creates for a structure's name. Beyond its base type, it answers
''' true to IsStructureNameToken and IsStruct, so type checks treat the named type as a struct.
''' </summary>
Public NotInheritable Class StructureNameToken

	Inherits TypeToken
	
	Public Sub New()
		MyBase.New()
		
	End Sub

	Public Sub New(ByVal t As Token)
		MyBase.New(t)
		
	End Sub
	
	Public Overrides Function IsStructureNameToken() As Boolean
		Return True
	End Function
	
	Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal InAttribute As Boolean)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, InAttribute)
		
	End Sub

	Public Overrides Function IsStruct() As Boolean
		Return True
	End Function
End Class
