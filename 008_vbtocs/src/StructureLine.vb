''' <summary>
''' Logical line for a Structure declaration header. It supplies TypeLine's hooks: the identifying
''' token type, a structure-specific modifier collection and a StructureNameToken for the name.
''' ToTargetLanguage appends modifiers, the struct keyword, the name and any generic parameters to
''' the base output.
''' </summary>
Public Class StructureLine

	Inherits TypeLine
	
	Public Sub New()
		MyBase.New()
		
	End Sub
	
	Public Sub New(ul As UndefinedLine)
		MyBase.new(ul)
	End Sub
	
	Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
		Get
			Return GetType(StructureToken)
		End Get
	End Property
	
	Public Overrides Function IsStructureLine() As Boolean
		Return True
	End Function
	
	Protected Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
		Return New StructureModifierTokenCollection(tokens, startIndex, endIndex)
	End Function
	
	Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
		Return New StructureNameToken(t)
	End Function
	
	Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			
			If u.LogicalTokenCount = 0 Then Return False
			' Matches a Structure token anywhere in the line unless an End token is also present,
			' which keeps End Structure out.
			If u.Tokens.AnyTokenIs(GetType(StructureToken)) AndAlso (Not u.Tokens.AnyTokenIs(GetType(EndToken))) Then Return True
			Return False
		End Get
	End Property
	
	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Dim result, modifiersText As String
		Dim gtds As GenericTypeDefinitionCollection
		
		result = MyBase.ToTargetLanguage()
		modifiersText = Me.Modifiers.ToTargetLanguage()
		' A space follows the modifiers only when there are some, so a structure without modifiers
		' starts directly with the keyword.
		If modifiersText.Length > 0 Then result &= modifiersText & " "
		result &= TargetStructureKeyword & " " & Name.ToTargetLanguage()
		gtds = GenericTypeDefinitions()
		If Not gtds Is Nothing Then result &= gtds.ToTargetLanguage()
		
		Return result
	End Function
	
End Class
