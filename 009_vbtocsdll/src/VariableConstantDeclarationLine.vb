''' <summary>
''' Abstract base for lines that declare variables or constants. Parse splits the line's tokens into
''' a run of leading modifiers, an optional defining keyword whose token type a subclass supplies
''' through DefiningToken, and a comma-separated list of definitions. The modifier and definition
''' collections come from subclass factory methods. Parse then gives each untyped definition the
''' type of the next typed definition after it, as in "Dim a, b As Integer". A definition with no
''' later type falls back to an inferred Object. Structure members without visibility take the
''' structure's visibility.
''' </summary>
Public MustInherit Class VariableConstantDeclarationLine : Inherits NonAggregateLogicalLine

	'helper automatic property
	Private m_Modifiers As ModifierTokenCollection
	Private m_Definitions As VariableConstantDefinitionCollection

	Protected MustOverride ReadOnly Property DefiningToken() As System.Type
	Protected MustOverride Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
	Protected MustOverride Function CreateDefinitionCollection(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantDefinitionCollection

    Protected Sub New()
	End Sub

	Protected Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides Property Modifiers() As ModifierTokenCollection
		Get
			Return m_Modifiers
		End Get
		Set(ByVal value As ModifierTokenCollection)
			m_Modifiers = value
		End Set
	End Property

	Public Property Definitions() As VariableConstantDefinitionCollection
		Get
			Return m_Definitions
		End Get
		Set(ByVal value As VariableConstantDefinitionCollection)
			m_Definitions = value
		End Set
	End Property

	Public NotOverridable Overrides Function IsVariableConstantDeclarationLine() As Boolean
		Return True
	End Function

	''' <summary>
	''' True only for a declaration that sits inside a class but not inside any routine, that is, a
	''' field-level declaration.
	''' </summary>
	Public Function IsClassDeclaration() As Boolean
		If IsNothing(ContainingClassLine) Then
			Return False
		End If

		If Not IsNothing(ContainingRoutineLine) Then
			Return False
		End If

		Return True
	End Function

	Public Function IsStatic() As Boolean
		If IsNothing(Modifiers) Then Return False

		Return Modifiers.IsStatic
	End Function

	''' <summary>
	''' Finds the definition whose Name is the same object as nameToken, then returns the Type of
	''' the first later definition that has one, passing back that definition's array part through
	''' arrayDefinition. For "Dim a, b() As Long", asking for a returns Long and the array part of
	''' b. Returns Nothing, leaving arrayDefinition untouched, when the name is not found or no
	''' later definition is typed.
	''' </summary>
	Public Function NextTypeAfterName(ByVal nameToken As VariableConstantNameToken, ByRef arrayDefinition As ArrayDefinitionTokenCollection) As IIdentifierDefinition
		Dim def As VariableConstantDefinition
		For i As Integer = 0 To Definitions.ContentsCount - 1
			def = CType(Definitions.Contents(i), VariableConstantDefinition)
			If def.Name Is nameToken Then
				For j As Integer = i + 1 To Definitions.ContentsCount - 1
					def = CType(Definitions.Contents(j), VariableConstantDefinition)
					If Not def.Type Is Nothing Then
						arrayDefinition = def.ArrayDefinition
						Return def.Type
					End If
				Next
			End If
		Next
		Return Nothing
	End Function

	Protected Overrides Function Parse() As Boolean
		' Cleared first, so a line whose tokens are all modifiers never gets a collection and
		' fails the check below.
		Modifiers = Nothing
		Dim i As Integer
		Dim lastToken As Token = LastLogicalToken
		If IsNothing(lastToken) Then
			Return False
		End If

		Dim defStart As Integer
		Dim t As Token
		Dim structLine As StructureLine
		Dim def As VariableConstantDefinition
		Dim arrayDef As ArrayDefinitionTokenCollection

		' The loop stops at the first non-modifier token, and the modifier collection covers the
		' tokens before it. That range is empty when the line starts directly with a non-modifier.
		' If every token is a modifier, the loop never exits early and Modifiers stays Nothing.
		For i = FirstLogicalToken.LogicalLineIndex To lastToken.LogicalLineIndex
			t = Tokens.Token(i)
			If Not t.IsModifierToken Then
				Modifiers = CreateModifierCollection(Tokens, FirstLogicalToken.LogicalLineIndex, i - 1)
				Exit For
			End If
		Next

		If Modifiers Is Nothing Then Return False

		' A member declared directly in a structure, outside any routine, with no visibility of
		' its own takes the structure's visibility. If the structure has none either, it is forced
		' public first.
		If Not Modifiers.IsVisibilitySpecified Then
			structLine = ContainingStructureLine()
			If Not IsNothing(structLine) AndAlso IsNothing(ContainingRoutineLine) Then
				If Not structLine.Modifiers.IsVisibilitySpecified Then
					structLine.Modifiers.ForcePublic()
				End If
				Modifiers.SetVisibilityIfNotSpecified(structLine.Modifiers)
			End If
		End If

		If Modifiers.IsStatic Then
			ContainingRoutineLine.HasStaticVariables = True
		End If

		If Modifiers Is Nothing Then
			Return False
		End If

		' i still holds the index of the first non-modifier token. That token is skipped only when
		' its runtime type is exactly DefiningToken; a subclass of that type does not match the Is
		' comparison.
		defStart = i
		t = Tokens.Token(defStart)
		If t.GetType Is DefiningToken Then
			defStart += 1
		End If

		Definitions = CreateDefinitionCollection(Me, defStart, lastToken.LogicalLineIndex)

		' Each untyped definition takes the type of a later typed definition. For "Dim a, b As
		' Long, c", a becomes Long and c, with nothing typed after it, becomes Object with
		' IsInferredType set.
		For i = 0 To Definitions.ContentsCount - 1
			def = CType(Definitions.Contents(i), VariableConstantDefinition)
			If def.Type Is Nothing Then
				arrayDef = Nothing
				def.Type = NextTypeAfterName(def.Name, arrayDef)
				If def.Type Is Nothing Then
					def.Type = New TypeNameToken(def.Name.LogicalLineTokenCollection, def.Name.LogicalLineIndex, "Object", def.Name.IsInAttribute)
					def.IsInferredType = True
				End If
			End If
		Next

		' Definitions can set ParseError on this line while being built, so success depends on
		' that flag rather than on reaching this point.
		Return Not Me.ParseError
	End Function

	''' <summary>
	''' Each definition must be a VariableDefinition, because the For Each casts every item to that
	''' type.
	''' </summary>
	Public Sub RenameForShared()
		For Each def As VariableDefinition In Definitions.Contents
			def.RenameForShared()
		Next
	End Sub

	''' <summary>
	''' Compares by reference, so only the exact token objects inside an initializer count, not
	''' tokens with the same text. Any exception, including one from an unset Definitions, goes to
	''' HandleException and gives False.
	''' </summary>
	Public Function IsTokenInInitialization(ByVal t As Token) As Boolean
		Try
			For Each def As VariableConstantDefinition In Definitions.Contents
				If Not def.Value Is Nothing Then
					For Each tok As Token In def.Value.Contents
						If t Is tok Then
							Return True
						End If
					Next
				End If
			Next
			Return False
		Catch e As Exception
			HandleException(e)
			Return False
		End Try
	End Function

End Class 'VariableConstantDeclarationLine
