''' <summary>
''' Base for identifier tokens that introduce a name. When built from a token or from a position in
''' a logical line, the token adds itself to the identifier list of the nearest scope that holds
''' identifiers, and to the project's list when there is a project. The token-based constructor
''' first renames a name that clashes with a target reserved word. SystemType falls back to Object
''' when no type is attached.
''' </summary>
Public MustInherit Class DefiningIdentifierToken
    Inherits IdentifierToken

	Protected Sub New()
	End Sub

	Protected Sub New(ByVal t As Token)
		MyBase.New(t)
		RenameIfTargetReservedWord()
		PopulateSymbolDictionaries()
	End Sub

	''' <summary>
	''' Unlike the token-based constructor, this path registers the token without checking for
	''' target reserved words.
	''' </summary>
	Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
		PopulateSymbolDictionaries()
	End Sub

    Protected Sub New(ByVal s As String)
        MyBase.new(s)
    End Sub

	Protected Overridable Sub RenameIfTargetReservedWord()
		If IsTargetLanguageReserveWord(value) Then
            Value = TargetSpecialChar & Value
        End If
	End Sub

	Public Sub RenameToken()
		LastTerm.RenameTerm()
	End Sub

	''' <summary>
	''' Compares case-insensitively with the enclosing type's name. The enclosing module is used
	''' only when there is no enclosing type, and the result is False when neither exists.
	''' </summary>
	Public Function SameNameAsEnclosingType() As Boolean
		If LogicalLine.ContainingTypeLine Is Nothing Then
			If LogicalLine.ContainingModuleLine Is Nothing Then
				Return False
			Else
				If value.ToUpper() = LogicalLine.ContainingModuleLine.Name.Value.ToUpper() Then
					Return True
				Else
					Return False
				End If
			End If
		Else
			If value.ToUpper() = LogicalLine.ContainingTypeLine.Name.Value.ToUpper() Then
				Return True
			Else
				Return False
			End If
		End If
	End Function

	''' <summary>
	''' A variable or constant name declared on an aggregate line goes into that line's own list.
	''' Otherwise the walk climbs parents until one whose ShouldContainIdentifiers is true, and uses
	''' the file's list when the chain runs out or the line has no parent.
	''' </summary>
	Private Sub PopulateSymbolDictionaries()
		If LogicalLine.IsAggregateLogicalLine() AndAlso IsVariableConstantNameToken() Then
			CType(LogicalLine, AggregateLogicalLine).Identifiers.Add(CType(Me, IdentifierToken))
		Else
			If IsNothing(LogicalLine.Parent) Then
				LogicalLine.File.Identifiers.Add(CType(Me, IdentifierToken))
			Else
				Dim parent As AggregateLogicalLine = LogicalLine.Parent
				Do While Not parent.ShouldContainIdentifiers()
					parent = parent.Parent
					If IsNothing(parent) Then Exit Do
				Loop
				If IsNothing(parent) Then
					LogicalLine.File.Identifiers.Add(CType(Me, IdentifierToken))
				Else
					parent.Identifiers.Add(CType(Me, IdentifierToken))
				End If
			End If
		End If
		' Without a project the token is registered only in its local scope.
		If IsNothing(project) Then Return
		project.allIdentifiers.Add(CType(Me, IdentifierToken))
	End Sub

	Public Overrides Function IsDefiningIdentifierToken() As Boolean
		Return True
	End Function

	Public Overrides Function SystemType() As Type
		If Type Is Nothing Then Return GetType(Object)
		Return Type.SystemType
	End Function

End Class
