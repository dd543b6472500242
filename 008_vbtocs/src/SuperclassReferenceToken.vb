''' <summary>
''' Type-name token for a type referenced as a superclass. If its logical line's parent is a class
''' line with a generic definition, the target output appends that definition to the name. The base
''' type name therefore carries the enclosing class's type parameters.
''' </summary>
Public NotInheritable Class SuperclassReferenceToken

	Inherits TypeNameToken
	
	Public Sub New()
		MyBase.New()
		
	End Sub

	Public Sub New(ByVal t As Token)
		MyBase.New(t)
		
	End Sub
	
	Public Overrides Function IsSuperclassReferenceToken() As Boolean
		Return True
	End Function

	Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal InAttribute As Boolean)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, InAttribute)
		
	End Sub

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Dim result As String
		Dim containingType As ClassLine
		result = MyBase.ToTargetLanguage()
		If LogicalLine().Parent.IsClassLine() Then
			containingType = CType(LogicalLine().Parent, ClassLine)
			If Not containingType.GenericDefinition Is Nothing Then result &= containingType.GenericDefinition.ToTargetLanguage()
		End If
		Return result
	End Function
	
	Public Overrides Function IsTypeReference() As Boolean
		Return True
	End Function
	
End Class
