''' <summary>
''' One declared name from a declaration line or a parameter list. The token-range constructor skips
''' any attribute block and decorating keywords such as ByVal or Optional to find the name, and
''' reads array bounds written right after the name. It then takes the type from a type character,
''' from an As clause (with optional New, "(Of ...)" arguments, constructor arguments or bounds), or
''' by inference from an "= literal" initializer. It captures the initializer after the first
''' top-level "=" and registers the name with the project's identifiers. The reflection constructor
''' builds the same shape from a ParameterInfo. Subclasses supply the name token, the initializer
''' collection and whether an initializer is required.
''' </summary>
Public MustInherit Class VariableConstantDefinition
    Inherits VBConverterObject

#Region "Class (Automatic) Properties"

	Private m_Name As VariableConstantNameToken

    Private m_Type As IIdentifierDefinition

    Private m_Value As VariableConstantInitializerTokenCollection

    Private m_ArrayDefinition As ArrayDefinitionTokenCollection

	Private m_Line As LogicalLine
	Private m_StartIndex As Integer
	Private m_EndIndex As Integer
	''' <summary>
	''' True when As is followed by New; parentheses after the type then hold constructor arguments
	''' instead of array bounds.
	''' </summary>
	Private m_HasNewBeforeType As Boolean
	Private m_Arguments As ArgumentCollection
	Private m_Attributes As AttributeTokenCollection
	''' <summary>
	''' True when no type was written and the type came from a default rather than from the code,
	''' for example "= 5" without As.
	''' </summary>
	Private m_IsInferredType As Boolean

	''' <summary>
	''' Tokens of a "(Of ...)" group after the As type, from its left parenthesis through the
	''' matching right parenthesis.
	''' </summary>
	Private m_GenericTypeValues As TokenCollection

#End Region

	Protected Sub New()
		MyBase.New()
	End Sub

	Protected MustOverride Function CreateNameToken(ByVal t As Token) As VariableConstantNameToken
	Protected MustOverride Function CreateValue(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As VariableConstantInitializerTokenCollection
	Protected MustOverride Function CreateValue() As VariableConstantInitializerTokenCollection
	Protected MustOverride ReadOnly Property GetNameIndex() As Integer

	Protected Sub New(ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
		Me.new()

		Name = Nothing
		Type = Nothing
		Value = Nothing
		ArrayDefinition = Nothing
		Attributes = Nothing

		Dim t As Token

		Me.Line = line
		Me.StartIndex = startIndex
		Me.EndIndex = endIndex

		' An attribute block at the start of the range is collected token by token, up to and
		' including the attribute end token, before the name search begins.
		t = CType(line.Tokens(startIndex), Token)
		If t.IsAttributeStartToken Then
			Attributes = New AttributeTokenCollection
			Do While Not t.IsAttributeEndToken
				Attributes.Add(t)
				t = t.NextLogicalToken
				If IsNothing(t) Then
					Exit Do
				End If
			Loop
			Attributes.Add(t)
			t = t.NextLogicalToken
		End If

		' Skips ReadOnly, WriteOnly, WithEvents, Optional, ByRef/ByVal and ParamArray; the first
		' other token is taken as the name. If only decorations remain, namePos stays 0 and the
		' line's first token is used.
		Dim namePos As Integer = 0
		Do While Not IsNothing(t)
			If Not t.IsReadOnlyToken AndAlso _
					Not t.IsWriteOnlyToken AndAlso _
					Not t.IsWithEventsToken AndAlso _
					Not t.IsOptionalToken AndAlso _
					Not t.IsByRefOrByValToken AndAlso _
					Not t.IsParamArrayToken Then
				' decorations
				namePos = t.LogicalLineIndex
				Exit Do
			End If
			t = t.NextLogicalToken
		Loop

		t = CType(line.Tokens.Contents(namePos), Token)

		t.RemoveFromIdentifierReferenceTokens()

		'these objects aren't actually references to another identifier, even though they have a clone method
		'of course this means their name needs to be handled as a special case of IdentifierToken
		Name = CreateNameToken(t)
		Name.Definition = Me

		IsInferredType = False

		Dim asPos As Integer
		Dim datatypePos As Integer

		' if we find an open paren before the first "As" keyword, then there's a dimension
		If namePos + 1 < endIndex Then
			Dim startParen As Integer = namePos + 1
			Dim endParen As Integer

			If line.Tokens.Token(startParen).IsLeftParenToken Then
				Do
					endParen = IndexOfClosingParen(startParen)
					If endParen >= endIndex Then Exit Do
					If Not line.Tokens.Token(endParen + 1).IsLeftParenToken Then Exit Do
					startParen = endParen + 1
				Loop
				ArrayDefinition = New ArrayDefinitionTokenCollection(line.Tokens, namePos + 1, endParen)
			End If
		End If

		' A trailing type character on the name settles the type through GetTypeFromCharacter, and
		' any As clause is not read. The new type token takes the name's position.
		If IsTypeCharacter(Strings.Right(Name.Value, 1)) Then
			Dim typeNameFromCharacter As String
			Dim typeToken As TypeNameToken
			typeNameFromCharacter = GetTypeFromCharacter(Strings.Right(Name.Value, 1))
			typeToken = New TypeNameToken(Name.LogicalLineTokenCollection, Name.LogicalLineIndex, typeNameFromCharacter, Name.IsInAttribute)
			Type = typeToken
		Else

			' search for the "as" token (searching the whole logicalLine to ignore types in parens, i.e. delegates)
			' if none found, set it to the index beyond the end of the logicalLine
			asPos = line.IndexOfFirstTokenType(GetType(AsToken), startIndex)
			If asPos = -1 OrElse asPos > endIndex Then
				' With no As, "= New T" takes T as the type and clears IsInferredType. Otherwise
				' the type is inferred from the first initializer token: a string literal gives
				' String, an integer gives Integer, a decimal gives Decimal, a floating-point
				' literal gives Double, a date gives DateTime, True or False gives Boolean, and a
				' character gives Char. For "Dim n = 5", Type becomes Integer with IsInferredType
				' True.
				If namePos + 2 <= endIndex Then
					If CType(line.Tokens.Contents(namePos + 1), Token).IsEqualsToken Then
						IsInferredType = True
						If CType(line.Tokens.Contents(namePos + 2), Token).IsNewToken Then
							If namePos + 3 <= endIndex Then
								Type = New TypeNameToken(CType(line.Tokens.Contents(namePos + 3), Token))
								IsInferredType = False
							End If
						ElseIf namePos + 2 <= endIndex Then
							Dim t3 As Token
							t3 = line.Tokens.Token(namePos + 2)
							If t3.IsStringToken Then
								Type = New TypeNameToken(Name.LogicalLineTokenCollection, Name.LogicalLineIndex, "String", Name.IsInAttribute)
							End If
							If t3.IsIntegerTypeToken Then
								Type = New TypeNameToken(Name.LogicalLineTokenCollection, Name.LogicalLineIndex, "Integer", Name.IsInAttribute)
							End If
							If t3.IsDecimalToken Then
								Type = New TypeNameToken(Name.LogicalLineTokenCollection, Name.LogicalLineIndex, "Decimal", Name.IsInAttribute)
							End If
							If t3.IsFloatingPointToken Then
								Type = New TypeNameToken(Name.LogicalLineTokenCollection, Name.LogicalLineIndex, "Double", Name.IsInAttribute)
							End If
							If t3.IsDateToken Then
								Type = New TypeNameToken(Name.LogicalLineTokenCollection, Name.LogicalLineIndex, "DateTime", Name.IsInAttribute)
							End If
							If t3.IsBooleanValueToken Then
								Type = New TypeNameToken(Name.LogicalLineTokenCollection, Name.LogicalLineIndex, "Boolean", Name.IsInAttribute)
							End If
							If t3.IsCharacterToken Then
								Type = New TypeNameToken(Name.LogicalLineTokenCollection, Name.LogicalLineIndex, "Char", Name.IsInAttribute)
							End If
							' Each check is a separate If, so a later match replaces an earlier
							' one. For an identifier, a successful resolution overrides the Char
							' set for Chr. A failed resolution is swallowed and leaves any earlier
							' type, or none.
							If t3.IsIdentifierReferenceToken Then
								Dim t3idr As IdentifierReferenceToken = CType(t3, IdentifierReferenceToken)
								If t3idr.Value.ToUpper = "CHR" Then
									Type = New TypeNameToken(Name.LogicalLineTokenCollection, Name.LogicalLineIndex, "Char", Name.IsInAttribute)
								End If
								Try
									t3idr.ResolveIdentifier(True)
									Type = New ExternalType(t3idr.Definition.Type.SystemType)
								Catch
								End Try
							End If
						End If
					End If
				End If ' namePos + 2 <= endIndex
			ElseIf asPos = endIndex Then
				' "As" is the last token of the range, with no type after it. The line is flagged
				' and construction stops early; Name is already set, but no value is captured and
				' the name is not added to the project's identifiers.
				line.ParseError = True
				Return
			Else 'there is an "As" in there somewhere, use it

				' save the position of the datatype in the token list
				If CType(line.Tokens.Contents(asPos + 1), Token).IsNewToken Then
					datatypePos = asPos + 2
					HasNewBeforeType = True
				Else
					HasNewBeforeType = False
					datatypePos = asPos + 1
				End If

				' get an identifierToken for the type
				Me.Type = New TypeNameToken(CType(line.Tokens.Contents(datatypePos), Token))

				' After the type, a "(Of ...)" group is stored as generic values and skipped. A
				' following chain of parenthesised groups is then read. With New, the contents of
				' the last group become constructor arguments, for example "1, 2" in "As New
				' Foo(1, 2)". Without New, everything from just after the type through the last
				' ")" becomes the array part.
				If datatypePos + 1 < endIndex Then
					Dim tok As Token = line.Token(datatypePos + 1)
					If Not IsNothing(tok) Then
						If tok.IsLeftParenToken Then
							Dim nextToken As Token = tok.NextLogicalToken
							If Not IsNothing(nextToken) Then
								If nextToken.IsOfToken Then
									Dim rpToken As RightParenToken = CType(tok, LeftParenToken).MatchingRightParenToken
									If Not IsNothing(rpToken) Then
										m_GenericTypeValues = New TokenCollection(line.Tokens, tok.LogicalLineIndex, rpToken.LogicalLineIndex)
										tok = rpToken.NextLogicalToken
									End If
								End If

							End If
						End If
					End If

					If Not IsNothing(tok) Then
						If tok.IsLeftParenToken Then
							Dim startParen As Integer = tok.LogicalLineIndex
							Dim endParen As Integer
							Do
								endParen = IndexOfClosingParen(startParen)
								If endParen >= endIndex Then Exit Do
								If Not line.Tokens.Token(endParen + 1).IsLeftParenToken Then Exit Do
								startParen = endParen + 1
							Loop

							If HasNewBeforeType Then
								Arguments = New ArgumentCollection(line.Tokens, startParen + 1, endParen - 1)
							Else
								ArrayDefinition = New ArrayDefinitionTokenCollection(line.Tokens, datatypePos + 1, endParen)
							End If
						End If
					End If

				End If

			End If

		End If

		' Finds the first "=" at parenthesis depth zero; everything after it up to endIndex
		' becomes the initializer. An "=" inside parentheses, such as a comparison within bounds
		' or arguments, does not count.
		Dim parenDepth As Integer = 0
		Dim eqPos As Integer
		For eqPos = startIndex To endIndex
			Dim tok As Token = line.Tokens.Token(eqPos)
			If tok.IsLeftParenToken Then
				parenDepth += 1
			ElseIf tok.IsRightParenToken Then
				parenDepth -= 1
			ElseIf tok.IsEqualsToken AndAlso parenDepth = 0 Then
				Value = CreateValue(line.Tokens, eqPos + 1, endIndex)
				Exit For
			End If
		Next

        ' BEWARE: If no value set, then there still is no value.
        ' This is safe when looking at a function/sub parameter
        ' list, but not safe when dealing with variable declaration

        If ValueRequired Then
            ' The base ValueRequired returns False, so only subclasses that override it turn a
            ' missing initializer into a parse error.
            If IsNothing(Value) Then line.ParseError = True
        End If

		' Registers the defined name with the project's identifiers, so later references can find
		' it.
		Line.Project.Identifiers.Add(Name)

	End Sub

	''' <summary>
	''' Builds a definition from a reflected parameter: the name comes from the parameter name and
	''' the type from ExternalType. The definition has no source line and its indexes are zero.
	''' </summary>
	Protected Sub New(ByVal pi As System.Reflection.ParameterInfo)
		Me.New()
		Name = New VariableNameToken(pi.Name)
		Type = ExternalType.InstanceFor(pi.ParameterType)

		' BEWARE: Need to check if default value is present before calling...
		If Not IsNothing(pi.DefaultValue) Then
			Value = CreateValue()
            ' The range checks run before CInt, so CInt is never reached for values outside
            ' Integer range. A whole number such as 3.0 becomes IntegerToken 3. Values such as 2.5
            ' or 3E10 become FloatingPointToken. DBNull and Missing become NothingToken, and any
            ' other default becomes a StringToken.
            If IsNumeric(pi.DefaultValue) Then
                If CDbl(pi.DefaultValue) >= Integer.MinValue AndAlso CDbl(pi.DefaultValue) <= Integer.MaxValue AndAlso _
                        CInt(pi.DefaultValue) = CDbl(pi.DefaultValue) Then
                    Value.Add(New IntegerToken(CInt(pi.DefaultValue)))
                Else
                    Value.Add(New FloatingPointToken(CDbl(pi.DefaultValue)))
                End If
            ElseIf IsDBNull(pi.DefaultValue) Then
                Value.Add(New NothingToken)
            ElseIf pi.DefaultValue.GetType.FullName = "System.Reflection.Missing" Then
                Value.Add(New NothingToken)
            Else
                Value.Add(New StringToken(CStr(pi.DefaultValue)))
            End If
		End If

		' An array parameter gets one empty "()" pair per rank, so a rank-2 array gives "()()".
		' This makes IsArray on the name token report True.
		If pi.ParameterType.IsArray Then
			ArrayDefinition = New ArrayDefinitionTokenCollection
			For i As Integer = 0 To pi.ParameterType.GetArrayRank - 1
				ArrayDefinition.Add(New LeftParenToken)
				ArrayDefinition.Add(New RightParenToken)
			Next
		End If

		Line = Nothing
		StartIndex = 0
		EndIndex = 0
		HasNewBeforeType = False
		Arguments = Nothing

    End Sub

	Protected Property GenericTypeValues() As TokenCollection
		Get
			Return m_GenericTypeValues
		End Get
		Set(ByVal value As TokenCollection)
			m_GenericTypeValues = value
		End Set
	End Property

	Public Property IsInferredType() As Boolean
		Get
			Return m_IsInferredType
		End Get
		Set(ByVal Value As Boolean)
			m_IsInferredType = Value
		End Set
	End Property

	Public Property Attributes() As AttributeTokenCollection
		Get
			Return m_Attributes
		End Get
		Set(ByVal Value As AttributeTokenCollection)
			m_Attributes = Value
		End Set
	End Property

	''' <summary>
	''' Created lazily, so reading Arguments never yields Nothing, even after it was set to Nothing.
	''' </summary>
	Public Property Arguments() As ArgumentCollection
		Get
			If IsNothing(m_Arguments) Then
				m_Arguments = New ArgumentCollection
			End If
			Return m_Arguments
		End Get
		Set(ByVal Value As ArgumentCollection)
			m_Arguments = Value
		End Set
	End Property

    Public Property HasNewBeforeType() As Boolean
        Get
            Return m_HasNewBeforeType
        End Get
        Set(ByVal Value As Boolean)
            m_HasNewBeforeType = Value
        End Set
    End Property

    Protected Overridable ReadOnly Property ValueRequired() As Boolean
        Get
            Return False
        End Get
    End Property

	''' <summary>
	''' Counts parenthesis depth from startPos and returns the index where the depth first returns
	''' to zero. For "( a ( b ) )" starting at 0, the depth runs 1,1,2,2,1,0 and the result is 5. If
	''' the parentheses never balance before EndIndex, the loop runs out and returns EndIndex + 1,
	''' which callers treat as the end of the chain.
	''' </summary>
	Private ReadOnly Property IndexOfClosingParen(ByVal startPos As Integer) As Integer
		Get
			Dim parenDepth As Integer = 0
			Dim i As Integer
			Dim t As Token
			For i = startPos To EndIndex
				t = CType(Line.Tokens.Contents(i), Token)
				If t.IsLeftParenToken Then
					parenDepth += 1
				End If
				If t.IsRightParenToken Then
					parenDepth -= 1
					If parenDepth = 0 Then
						Exit For
					End If
				End If
			Next i
			Return i
		End Get
	End Property

#Region "Property Property, and Shadows"

	''' <summary>
	''' Setting a name also points that token's Definition back to this definition. Setting Nothing
	''' only clears the field.
	''' </summary>
	Public Property Name() As VariableConstantNameToken
		Get
			Return m_Name
		End Get
		Set(ByVal Value As VariableConstantNameToken)
			m_Name = Value
			If IsNothing(Value) Then Return
			m_Name.Definition = Me
		End Set
	End Property

	Public Property Type() As IIdentifierDefinition
		Get
			Return m_Type
		End Get
		Set(ByVal Value As IIdentifierDefinition)
			m_Type = Value
		End Set
	End Property

    Public Property Value() As VariableConstantInitializerTokenCollection
        Get
            Return m_Value
        End Get
        Set(ByVal Value As VariableConstantInitializerTokenCollection)
            m_Value = Value
        End Set
    End Property

    Public Property ArrayDefinition() As ArrayDefinitionTokenCollection
        Get
            Return m_ArrayDefinition
        End Get
        Set(ByVal Value As ArrayDefinitionTokenCollection)
            m_ArrayDefinition = Value
        End Set
    End Property

    Public Property Line() As LogicalLine
        Get
            Return m_Line
        End Get
        Set(ByVal Value As LogicalLine)
            m_Line = Value
        End Set
    End Property

    Protected Property StartIndex() As Integer
        Get
            Return m_StartIndex
        End Get
        Set(ByVal Value As Integer)
            m_StartIndex = Value
        End Set
    End Property

    Protected Property EndIndex() As Integer
        Get
            Return m_EndIndex
        End Get
        Set(ByVal Value As Integer)
            m_EndIndex = Value
        End Set
    End Property

#End Region

	Public Function HasInitialValue() As Boolean
		If value Is Nothing Then
			Return False
		Else
			Return True
		End If
	End Function

	''' <summary>
	''' Gives False when Line is Nothing or is not a variable/constant declaration line, as with
	''' parameters built from reflection.
	''' </summary>
	Public Function IsClassDeclaration() As Boolean
		Try
			Return DirectCast(Line, VariableConstantDeclarationLine).IsClassDeclaration
		Catch
			Return False
		End Try
	End Function

    Public Function Project() As VBProjectFile
        Return Line.Project
    End Function

	Public Function IsUntyped() As Boolean
		If Type Is Nothing Then
			Return True
		End If
		Return False
	End Function

End Class
