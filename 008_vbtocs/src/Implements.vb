' Covers Visual Basic Implements lines, IIf calls, If keywords and If...Then lines, splitting
' single-line If statements into block form, and the base behaviour shared by identifier tokens.
' ImplementsLine and IfThenLine are recognised by their shared Match property on the first logical
' token, then Parse pulls out their parts: the interface names go onto the parent class, and the
' condition onto the line. IfThenElseSplitter works on raw source text. It parses each candidate
' into a scratch VBFile, rejoins the tokens, and returns block-form lines ending in "End If".
' IdentifierToken keeps its dotted Terms in step with its Value, and resolves names by searching
' outward through containing lines.
Option Strict Off
Option Explicit On 
Imports System

Public NotInheritable Class ImplementsTokenCollection
	Inherits TokenCollection
	
	Public Sub New()
		MyBase.New()
	End Sub
	
	Public Sub New(ByVal sourceTokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
		MyBase.New(sourceTokens, startIndex, endIndex)
	End Sub
End Class
Public NotInheritable Class ImplementsToken
	Inherits KeywordToken
	
	Public Sub New()
		MyBase.New()
	End Sub
	
	''' <summary>
	''' Lets ImplementsLine.Match recognise an Implements line from its first logical token alone.
	''' </summary>
	Public Overrides Function IsImplementsToken() As Boolean
		IsImplementsToken = True
	End Function
	
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Keyword = "Implements"
		End Get
	End Property
End Class
Public NotInheritable Class ImplementsLine
	Inherits NonAggregateLogicalLine
	
	Public Sub New()
		MyBase.New()
	End Sub
	
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub
	
	''' <summary>
	''' A line matches only when its first logical token is the Implements keyword; an empty line
	''' fails at the count check before FirstLogicalToken is read.
	''' </summary>
	Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			If u.LogicalTokenCount < 1 Then
				Match = False
			ElseIf u.FirstLogicalToken.IsImplementsToken() Then 
				Match = True
			Else
				Match = False
			End If
		End Get
	End Property
	
	''' <summary>
	''' Succeeds only when the line sits directly under a class line and has at least one token.
	''' Inside any other parent, or with no parent, it returns False and records nothing.
	''' </summary>
	Protected Overrides Function Parse() As Boolean
		If IsNothing(Parent) Then
			Parse = False
		ElseIf Parent.IsClassLine Then 
			If IsNothing(LastLogicalToken) Then
				Parse = False
			Else
				' Everything after the Implements keyword is added to the class's interface list,
				' after the names of any earlier Implements line.
				If IsNothing(CType(Parent, ClassLine).Interfaces) Then CType(Parent, ClassLine).Interfaces = New InterfaceNameTokenCollection
				' The range starts at SecondLogicalToken to drop the keyword; for "Implements IA,
				' IB" the new collection spans "IA, IB".
				CType(Parent, ClassLine).Interfaces.Add(New InterfaceNameTokenCollection(Tokens, SecondLogicalToken.LogicalLineIndex, LastLogicalToken.LogicalLineIndex))
				Parse = True
			End If
		Else
			Parse = False
		End If
	End Function
	
	''' <summary>
	''' The line itself is not converted; what it contributes is what Parse stored on the parent
	''' class.
	''' </summary>
	Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
		Get
			ShouldConvertToTargetLanguage = False
		End Get
	End Property
End Class
Public Class IIFFunction
	Inherits BuiltInStatement
	
	''' <summary>
	''' Recognises an IIf call that has exactly three arguments. A call with any other argument
	''' count, or one that throws while being examined, is reported as no match.
	''' </summary>
	Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPosition As Integer) As Boolean
		Try
			
			' These two fields must be set before the checks below, because IsStatementNamed,
			' NbrCallingArguments and the Parse calls all read the shared token list and start
			' position.
			AllTokens = tc
			StartPos = startPosition
			
			If Not IsStatementNamed("IIF") Then
				Match = False
			ElseIf NbrCallingArguments() <> 3 Then 
				Match = False
			Else
				ParseExpression()
				ParseEndingPos()
				
				Match = True
			End If
			
		Catch x As Exception
			Match = False
		End Try
	End Function
	
	''' <summary>
	''' Emits a conditional expression; for example, IIf(a &gt; b, a, b) becomes "(a &gt; b ? a :
	''' b)".
	''' </summary>
	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Dim s As String
		
		' An argument holding parenthesis tokens is wrapped again, so its parts stay together
		' between "?" and ":".
		If CallingArgument(0).ContainsParenthesisToken() Then
			s = "(" & CallingArgument(0).ToTargetLanguage("") & ")"
		Else
			s = CallingArgument(0).ToTargetLanguage("")
		End If
		
		s = s & " ? "
		
		If CallingArgument(1).ContainsParenthesisToken() Then
			s = s & "(" & CallingArgument(1).ToTargetLanguage("") & ")"
		Else
			s = s & CallingArgument(1).ToTargetLanguage("")
		End If
		
		s = s & " : "
		
		If CallingArgument(2).ContainsParenthesisToken() Then
			s = s & "(" & CallingArgument(2).ToTargetLanguage("") & ")"
		Else
			s = s & CallingArgument(2).ToTargetLanguage("")
		End If
		
		' The outer parentheses keep the whole conditional as one operand when it sits inside a
		' larger expression.
		Return "(" & s & ")"
	End Function
End Class
Public NotInheritable Class IfToken
	Inherits KeywordToken
	
	Public Sub New()
		MyBase.New()
	End Sub
	
	Public Overrides Function IsIfToken() As Boolean
		IsIfToken = True
	End Function
	
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Keyword = "If"
		End Get
	End Property
	
	''' <summary>
	''' Emits the lowercase keyword; the condition and its parentheses come from
	''' IfThenLine.ToTargetLanguage.
	''' </summary>
	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Return "if"
	End Function
End Class
Public NotInheritable Class IfThenLine
	Inherits AggregateLogicalLine
	
	Public Sub New()
		MyBase.New()
	End Sub
	
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub
	
	''' <summary>
	''' Set by Parse to the tokens between If and Then, or between If and the end of the line when
	''' no Then is present.
	''' </summary>
	Private m_Condition As LogicalTokenCollection
	Public Property Condition() As LogicalTokenCollection
		Get
			Return (m_Condition)
		End Get
		Set(ByVal Value As LogicalTokenCollection)
			m_Condition = Value
		End Set
	End Property
	
	Public Overrides Function IsIfThenLine() As Boolean
		IsIfThenLine = True
	End Function
	
	''' <summary>
	''' Needs at least two logical tokens and an If as the first token; a line with only "If" does
	''' not match.
	''' </summary>
	Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			Dim first As Token
			Dim last As Token
			
			If u.LogicalTokenCount < 2 Then
				Match = False
			Else
				first = u.FirstLogicalToken
				last = u.LastLogicalToken
				
				If IsNothing(first) Then
					Match = False
				ElseIf first.IsIfToken() Then 
					Match = True
				ElseIf first.IsIfToken() AndAlso (last.IsThenToken() Or Not u.Tokens.AnyTokenIs(GetType(ThenToken))) Then 
					Match = True
				Else
					Match = False
				End If
			End If
		End Get
	End Property
	
	''' <summary>
	''' True only when a Then token exists but is not the last token, meaning statements follow Then
	''' on the same line, as in "If x Then y = 1"; a block "If x Then" gives False.
	''' </summary>
	Public Function IsSimpleIfThenLine() As Boolean
		Dim last As Token
		
		last = LastLogicalToken
		If last.IsThenToken() Then
			IsSimpleIfThenLine = False
		ElseIf Tokens.AnyTokenIs(GetType(ThenToken)) Then 
			IsSimpleIfThenLine = True
		Else
			IsSimpleIfThenLine = False
		End If
	End Function
	
	''' <summary>
	''' Condition is cleared first, so a failed parse leaves no stale condition from an earlier run.
	''' </summary>
	Protected Overrides Function Parse() As Boolean
		
		Condition = Nothing
		Dim ifPos As Integer = IndexOf(GetType(IfToken), 0)
		If ifPos = -1 Then
			Parse = False
			Exit Function
		End If
		
		Dim thenPos As Integer = IndexOf(GetType(ThenToken), 0)
		If thenPos = -1 Then
			Dim last As Token = LastLogicalToken
			If IsNothing(last) Then
				Parse = False
				Exit Function
			End If
			' With no Then, pretending it sits just past the last token makes the condition run to
			' the end of the line.
			thenPos = last.LogicalLineIndex + 1
		End If
		
		' For "If x > 1 Then", If is at 0 and Then at 3, so the condition spans tokens 1 to 2, "x
		' > 1".
		Condition = New LogicalTokenCollection(Tokens, ifPos + 1, thenPos - 1)
		Parse = True
	End Function
	
	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		' Relies on Parse having set Condition; the keyword itself is written here, not by
		' IfToken.
		Return "if (" & Condition.ToTargetLanguage("") & ")"
	End Function
End Class
''' <summary>
''' Turns single-line If statements into block form before normal parsing. The rewritten text is
''' rebuilt from each token's ToVB joined by single spaces, so the original spacing is not kept.
''' </summary>
Public NotInheritable Class IfThenElseSplitter
	Inherits LineSplitter
	Public Sub New(ByVal sourceFile As VBFile)
		MyBase.New(sourceFile)
	End Sub
	''' <summary>
	''' A line is split only if, after StripWhitespace, it starts with "IF " in any case, parses as
	''' an If-Then line, and does not end in Then. So "If x Then y = 1" is split, while "If x Then"
	''' is left alone.
	''' </summary>
	Protected Overrides Function IsSplitLine(ByVal s As String) As Boolean
		Dim pl As PhysicalLine
		Dim ul As LogicalLine
		Dim stripped As String
		Dim f As VBFile
		
		stripped = StripWhitespace(s)
		If stripped.Length < 3 Then
			IsSplitLine = False
		ElseIf Left(stripped, 3).ToUpper() <> "IF " Then 
			IsSplitLine = False
		Else
			' A scratch VBFile is used so that trial parsing adds nothing to the real file; the
			' first logical line it produces is the one examined.
			f = New VBFile()
			pl = New PhysicalLine(s, 0, f)
			pl.Parse(False)
			
			ul = CType(f.LogicalLines.Contents(0), LogicalLine)
			If Not (ul.IsIfThenLine()) Then
				IsSplitLine = False
			Else
				If Not ul.LastLogicalToken.IsThenToken() Then
					IsSplitLine = True
				Else
					IsSplitLine = False
				End If
			End If
		End If
	End Function
	
	''' <summary>
	''' True when an Else token appears after the first token and before any If token. Hitting an If
	''' first stops the scan, so an Else that belongs to a nested If is not split at this level.
	''' </summary>
	Private Function IsEmbeddedElseLine(ByVal s As String) As Boolean
		
		Dim pl As PhysicalLine
		Dim ul As LogicalLine
		Dim f As VBFile
		Dim i As Integer
		Dim t As Token
		
		f = New VBFile()
		pl = New PhysicalLine(s, 0, f)
		pl.Parse(False)
		
		ul = CType(f.LogicalLines.Contents(0), LogicalLine)
		For i = 0 To ul.Tokens.ContentsCount - 1
			t = CType(ul.Tokens(i), Token)
			If t.IsIfToken Then
				IsEmbeddedElseLine = False
				Exit Function
			ElseIf t.IsElseToken AndAlso i <> 0 Then 
				IsEmbeddedElseLine = True
				Exit Function
			End If
		Next i
		
		IsEmbeddedElseLine = False
	End Function
	
	''' <summary>
	''' For "If a Then b = 1 Else c = 2" the result is "If a Then", "b = 1", "Else", "c = 2", "End
	''' If". A line that is not a simple If-Then comes back unchanged, as a one-item list.
	''' </summary>
	Protected Overrides Function SplitLine(ByVal s As String) As ArrayList
		
		Dim firstPart As String
		Dim restOfLine As String
		Dim parsedLine As LogicalLine ' holds the if-then line
		Dim pl As PhysicalLine ' holds the if-then physical line
		Dim f As VBFile ' holds the components of the if-then
		Dim thenPos As Integer ' holds the token index for the "then" statement
		Dim sl As New ArrayList() ' holds the split lines
		Dim i As Integer
		Dim t As Token
		
		f = New VBFile()
		pl = New PhysicalLine(s, 0, f)
		pl.Parse(False)
		
		parsedLine = CType(f.LogicalLines.Contents(0), LogicalLine)
		If parsedLine.IsIfThenLine AndAlso CType(parsedLine, IfThenLine).IsSimpleIfThenLine() Then
			
			thenPos = parsedLine.Tokens.IndexOfFirstTokenType(GetType(ThenToken), -1)
			
			firstPart = ""
			' The loop runs through thenPos, so the first line keeps its Then token.
			For i = 0 To thenPos
				t = CType(parsedLine.Tokens.Contents(i), Token)
				firstPart = firstPart & t.ToVB() & " "
			Next i
			sl.Add(Trim(firstPart))
			
			restOfLine = ""
			For i = thenPos + 1 To parsedLine.Tokens.ContentsCount - 1
				t = CType(parsedLine.Tokens.Contents(i), Token)
				restOfLine = restOfLine & t.ToVB() & " "
			Next i
			restOfLine = Trim(restOfLine)
			' A nested single-line If in the remainder is expanded recursively. For example, "If a
			' Then If b Then c" gives "If a Then", "If b Then", "c", "End If", "End If".
			If IsSplitLine(restOfLine) Then
				sl.AddRange(SplitLine(restOfLine))
			ElseIf IsEmbeddedElseLine(restOfLine) Then
				sl.AddRange(SplitElseLine(restOfLine))
			Else
				sl.Add(restOfLine)
			End If
			
			' Every split adds exactly one End If, which closes the If kept in the first part.
			sl.Add("End If")
			
			SplitLine = sl
		Else
			sl.Add(s)
			SplitLine = sl
		End If
		
	End Function
	
	''' <summary>
	''' Splits "b = 1 Else c = 2" into "b = 1", "Else", "c = 2". When there is no Else, or an If
	''' comes before the Else, the text is returned whole, so that Else stays with the inner If.
	''' </summary>
	Private Function SplitElseLine(ByVal s As String) As ArrayList
		
		Dim parsedLine As LogicalLine ' holds the if-then line
		Dim pl As PhysicalLine ' holds the if-then physical line
		Dim f As VBFile ' holds the elements of the if-then
		Dim sl As New ArrayList ' holds the split lines
		Dim firstPart As String
		Dim restOfLine As String
		Dim elsePos As Integer ' holds the index of the else token
		Dim ifPos As Integer ' holds the index of an embedded if
		Dim i As Integer
		Dim t As Token
		
		f = New VBFile()
		pl = New PhysicalLine(s, 0, f)
		pl.Parse(False)
		
		parsedLine = CType(f.LogicalLines.Contents(0), LogicalLine)
		elsePos = parsedLine.Tokens.IndexOfFirstTokenType(GetType(ElseToken), -1)
		ifPos = parsedLine.Tokens.IndexOfFirstTokenType(GetType(IfToken), -1)
		
		If elsePos = -1 OrElse (ifPos <> -1 AndAlso ifPos < elsePos) Then
			sl.Add(s)
			SplitElseLine = sl
		Else
			
			firstPart = ""
			For i = 0 To elsePos - 1
				t = CType(parsedLine.Tokens.Contents(i), Token)
				firstPart = firstPart & t.ToVB() & " "
			Next i
			sl.Add(Trim(firstPart))
			' The Else is written on a line of its own. Only a single-line If in the else part is
			' expanded further.
			sl.Add("Else")
			
			restOfLine = ""
			For i = elsePos + 1 To parsedLine.Tokens.ContentsCount - 1
				t = CType(parsedLine.Tokens.Contents(i), Token)
				restOfLine = restOfLine & t.ToVB() & " "
			Next i
			restOfLine = Trim(restOfLine)
			If IsSplitLine(restOfLine) Then
				sl.AddRange(SplitLine(restOfLine))
			Else
				sl.Add(restOfLine)
			End If
			
			SplitElseLine = sl
		End If
		
	End Function
End Class
''' <summary>
''' Base behaviour for named tokens, as seen through IIdentifierDefinition. Value drives Terms, the
''' dotted parts of the name. Many IIdentifierDefinition queries give fixed defaults here, and
''' subclasses override them.
''' </summary>
Public MustInherit Class IdentifierToken
	Inherits ValueToken
	Implements IIdentifierDefinition
	Protected Sub New()
		MyBase.New()
	End Sub
	
	''' <summary>
	''' Assigning Value goes through the overridden setter below, so Terms is rebuilt from the
	''' copied text.
	''' </summary>
	Protected Sub New(ByVal t As Token)
		MyBase.New(t)
		Value = t.Value
	End Sub
	
	Protected Sub New(ByVal lineTokens As LogicalLineTokenCollection, ByVal lineIndex As Integer, ByVal tokenValue As String, ByVal isInAttribute As Boolean)
		MyBase.New(lineTokens, lineIndex, tokenValue, isInAttribute)
	End Sub
	Protected Sub New(ByVal s As String)
		MyBase.New(s)
	End Sub
	
	Private m_MemberInfo As System.Reflection.MemberInfo
	
	Private m_Terms As TermCollection
	
	Private m_References As TermCollection
	
	''' <summary>
	''' Only a token on a named aggregate line, such as a routine header, reports that line's
	''' arguments. Any other token gets a new empty collection on each call, so additions to it are
	''' not kept.
	''' </summary>
	Public Overridable ReadOnly Property Arguments() As ArgumentDefinitionCollection
		Get
			If LogicalLine.IsNamedAggregateLogicalLine() Then
				Arguments = CType(LogicalLine, NamedAggregrateLogicalLine).Arguments
			Else
				Arguments = New ArgumentDefinitionCollection()
			End If
		End Get
	End Property
	
	''' <summary>
	''' Created on first read, so callers can add references without a null check.
	''' </summary>
	Public Property [References]() As TermCollection Implements IIdentifierDefinition.References
		Get
			If IsNothing(m_References) Then m_References = New TermCollection()
			[References] = m_References
		End Get
		Set(ByVal Value As TermCollection)
			m_References = Value
		End Set
	End Property
	
	Public Overridable Function IsTypeDefinition() As Boolean Implements IIdentifierDefinition.IsTypeDefinition
		IsTypeDefinition = False
	End Function
	
	Public Function IsDefaultProperty() As Boolean Implements IIdentifierDefinition.IsDefaultProperty
		' True only for a property name token whose PropertyLine carries the Default modifier.
		If IsPropertyNameToken() AndAlso CType(CType(Me, PropertyNameToken).LogicalLine, PropertyLine).Modifiers.IsDefault Then
			IsDefaultProperty = True
		Else
			IsDefaultProperty = False
		End If
	End Function
	
	Public Overridable Function IsTypeWithDefaultProperty() As Boolean Implements IIdentifierDefinition.IsTypeWithDefaultProperty
		If IsNothing(Type) Then
			IsTypeWithDefaultProperty = False
		Else
			IsTypeWithDefaultProperty = Type.IsTypeWithDefaultProperty()
		End If
	End Function
	
	Public Overridable Function DefaultPropertyType() As IIdentifierDefinition Implements IIdentifierDefinition.DefaultPropertyType
		DefaultPropertyType = Nothing
	End Function
	
	Public Function FirstTerm() As Term
		FirstTerm = Terms.First()
	End Function
	
	Public Function LastTerm() As Term
		LastTerm = Terms.Last()
	End Function
	
	Public Overrides Property Value() As String
		Get
			Value = MyBase.Value
		End Get
		Set(ByVal Value As String)
			
			' Terms is rebuilt on every assignment, so a changed Value, such as an alias rewritten
			' by ImportDefinitionCollection.ResolveAlias, is split into terms again.
			MyBase.Value = Value
			Terms = New TermCollection(m_value, Me)
		End Set
	End Property
	
	Public Overrides Function IsClassNameToken() As Boolean Implements IIdentifierDefinition.IsClassNameToken
		IsClassNameToken = MyBase.IsClassNameToken
	End Function
	
	''' <summary>
	''' Joins the g of each term from startingTerm to endingTerm with "."; endingTerm -1 means up to
	''' the last term. With terms a, b, c, Name(1) is "b.c" and Name(0, 0) is "a"; if the start is
	''' past the end, the result is "".
	''' </summary>
	Public ReadOnly Property Name(Optional ByVal startingTerm As Integer = 0, Optional ByVal endingTerm As Integer = -1) As String
		Get

			Dim i As Integer
			Dim out As String = ""

			If endingTerm = -1 Then endingTerm = Terms.Ubound()
			For i = startingTerm To endingTerm
				If i = startingTerm Then
					out = CType(Terms(i), Term).g
				Else
					out = out & "." & CType(Terms(i), Term).g
				End If
			Next i


			Name = out
		End Get
	End Property

	Public ReadOnly Property IsWithMemberToken() As Boolean
		Get
			' with obj
			'   .x=5
			' end with
			' ".x" is a with member token: its first term is empty
			If CType(Terms(0), Term).g = "" Then Return True Else Return False
		End Get
	End Property
	
	''' <summary>
	''' Uses the first With line that ContainingLines yields and joins the first token of its
	''' expression with this token's Value. For "With obj" and ".x" the result is "obj.x"; outside a
	''' With it returns "".
	''' </summary>
	Public ReadOnly Property WithQualifiedName() As String
		Get
			Dim l As LogicalLine
			Dim s As String
			For Each l In LogicalLine.ContainingLines()
				If l.IsWithLine() Then
					s = CType(CType(l, WithLine).Expression.Contents(0), Token).Value & Value
					Return s
				End If
			Next l


			Return ""
		End Get
	End Property

	''' <summary>
	''' When this token names a named aggregate line, the line's qualified name already ends with
	''' it. Otherwise the Value is appended, as in "M.F" plus "x" giving "M.F.x". With no qualified
	''' name on the line, only the Value is returned.
	''' </summary>
	Public ReadOnly Property FullyQualifiedName() As String
		Get
			If LogicalLine.FullyQualifiedName <> "" Then
				If LogicalLine.IsNamedAggregateLogicalLine() Then
					FullyQualifiedName = LogicalLine.FullyQualifiedName
				Else
					FullyQualifiedName = LogicalLine.FullyQualifiedName & "." & Value
				End If
			Else
				FullyQualifiedName = Value
			End If
		End Get
	End Property

	''' <summary>
	''' Same rule as FullyQualifiedName, built from the line's name without the module part;
	''' FullName returns this value.
	''' </summary>
	Public ReadOnly Property FullyQualifiedNameWithoutModule() As String
		Get
			If LogicalLine.FullyQualifiedNameWithoutModule <> "" Then
				If LogicalLine.IsNamedAggregateLogicalLine() Then
					FullyQualifiedNameWithoutModule = LogicalLine.FullyQualifiedNameWithoutModule
				Else
					FullyQualifiedNameWithoutModule = LogicalLine.FullyQualifiedNameWithoutModule & "." & Value
				End If
			Else
				FullyQualifiedNameWithoutModule = Value
			End If
		End Get
	End Property

	Public Property Terms() As TermCollection Implements IIdentifierDefinition.Terms
		Get
			Return (m_Terms)
		End Get
		Set(ByVal Value As TermCollection)
			m_Terms = Value
		End Set
	End Property

	Public Property MemberInfo() As System.Reflection.MemberInfo
		Get
			MemberInfo = m_MemberInfo
		End Get
		Set(ByVal Value As System.Reflection.MemberInfo)
			m_MemberInfo = Value
		End Set
	End Property

	Public Overrides Function IsIdentifierToken() As Boolean
		IsIdentifierToken = True
	End Function

	''' <summary>
	''' True when the name has more than one term, as in "a.b"; a token whose Terms was never set
	''' counts as unqualified.
	''' </summary>
	Public ReadOnly Property IsQualifiedName() As Boolean
		Get
			If IsNothing(Terms) Then
				IsQualifiedName = False
			ElseIf Terms.Ubound() > 0 Then
				IsQualifiedName = True
			Else
				IsQualifiedName = False
			End If
		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Return Terms.ToTargetLanguage("")
	End Function

	''' <summary>
	''' The base type is always Nothing and the setter discards its value, so type-based checks such
	''' as IsArray and IsTypeWithDefaultProperty are False unless a subclass overrides Type.
	''' </summary>
	Public Overridable Property [Type]() As IIdentifierDefinition
		Get
			Return Nothing
		End Get
		Set(ByVal Value As IIdentifierDefinition)
		End Set
	End Property

	Public Overrides Function IsVariableNameToken() As Boolean Implements IIdentifierDefinition.IsVariableNameToken
		IsVariableNameToken = MyBase.IsVariableNameToken
	End Function

	''' <summary>
	''' Each module line found in ContainingLines is placed in front of the name built so far. If
	''' the lines come innermost first, an inner module B inside A gives "A.B".
	''' </summary>
	Public ReadOnly Property ModuleName() As String Implements IIdentifierDefinition.ModuleName
		Get
			Dim l As LogicalLine
			Dim out As String ' holds the answer

			out = ""

			For Each l In LogicalLine.ContainingLines()
				If l.IsModuleLine Then
					If out = "" Then
						out = CType(l, ModuleLine).Name.Value
					Else
						out = CType(l, ModuleLine).Name.Value & "." & out
					End If
				End If
			Next l

			ModuleName = out
		End Get
	End Property

	Public Function IsMethod() As Boolean Implements IIdentifierDefinition.IsMethod
		Return IsMethodNameToken()
	End Function

	Public Function IsProperty() As Boolean Implements IIdentifierDefinition.IsProperty
		Return IsPropertyNameToken()
	End Function

	Public Function IsVariable() As Boolean Implements IIdentifierDefinition.IsVariable
		Return IsVariableNameToken()
	End Function

	Public Function IsUnknown() As Boolean Implements IIdentifierDefinition.IsUnknown
		Return False
	End Function

	Public Overrides Function IsRoutineNameToken() As Boolean Implements IIdentifierDefinition.IsRoutineNameToken
		Return MyBase.IsRoutineNameToken()
	End Function


	''' <summary>
	''' A type named exactly "ArrayList" counts as an array. Otherwise the question is passed on to
	''' the type.
	''' </summary>
	Public Overridable ReadOnly Property IsArray() As Boolean Implements IIdentifierDefinition.IsArray
		Get
			If IsNothing(Type) Then
				Return False
			ElseIf Type.IsIdentifierToken AndAlso CType(Type, IdentifierToken).Value = "ArrayList" Then
				Return True
			ElseIf Type Is Me Then
				Return False
			Else
				Return Type.IsArray
			End If
		End Get
	End Property

	''' <summary>
	''' Searches outward, starting with this token's own line when it is aggregate, then each
	''' containing line. In each line it checks the line's identifiers, then its name, then its
	''' arguments, then the superclass chain for a class line. The first hit sets the term's
	''' ResolutionType and returns True. Names are compared case-insensitively through ToUpper, and
	''' CanAssignDefinition can veto a match.
	''' </summary>
	Public Overridable ReadOnly Property ResolveTerm(ByVal searchTerm As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
		Get

			Dim ucaseT As String = searchTerm.g.ToUpper()

			Dim firstLine As LogicalLine ' holds containing lines
			Dim containingLines As New ArrayList()
			If Me.LogicalLine.IsAggregateLogicalLine() Then
				containingLines.Add(Me.LogicalLine)
			End If
			For Each firstLine In Me.LogicalLine.ContainingLines
				containingLines.Add(firstLine)
			Next firstLine


			For Each firstLine In containingLines

				' we need to check all containing lines - not just the innermost.
				' the first containing aggregate line will have the highest priority,
				'   so we assign all terms which are found.

				If CType(firstLine, AggregateLogicalLine).Identifiers(searchTerm, "") Then
					searchTerm.ResolutionType = ResolutionType.CONTAINING_IDENTIFIER
					Return True
				ElseIf firstLine.IsNamedAggregateLogicalLine Then

					Dim firstLineCast As NamedAggregrateLogicalLine = CType(firstLine, NamedAggregrateLogicalLine)

					' the containing line name may be an object reference to a member identifier.
					' if the term g refers to that name, then we want to assign the
					'   definition to the name token at this point, rather than to one of the contained tokens.
					If firstLineCast.Name.Value.ToUpper() = ucaseT AndAlso searchTerm.CanAssignDefinition(firstLineCast.Name) Then
						' if the name of the containing line matches, then assign this term's definition
						'   to the name of the logical line.
						searchTerm.Definition = firstLineCast.Name
						searchTerm.ResolutionType = ResolutionType.CONTAINING_NAME
						Return True
					End If

					' otherwise the term may reference an argument
					Dim arg As ArgumentDefinition
					For Each arg In firstLineCast.Arguments.Contents
						If arg.Name.Value.ToUpper() = ucaseT AndAlso searchTerm.CanAssignDefinition(arg.Name) Then
							searchTerm.Definition = arg.Name
							searchTerm.ResolutionType = ResolutionType.ARGUMENT
							Return True
						End If
					Next

					' Each superclass is asked in turn, through the interface's default member,
					' until one resolves the term or the chain runs out.
					If firstLine.IsClassLine() Then
						' look in the superclasses
						Dim c As IClassDefinition
						c = CType(firstLine, ClassLine).Superclass
						Do Until IsNothing(c)
							If CType(c, IIdentifierDefinition)(searchTerm, "", False) Then Return True
							c = c.Superclass
						Loop
					End If

				End If
			Next firstLine

			Return False

		End Get
	End Property


	Public Overrides Function Description() As String Implements IIdentifierDefinition.Description
		Description = MyBase.Description()
	End Function

	Public Overridable Function IsMethodNameToken() As Boolean
		IsMethodNameToken = False
	End Function

	Public Overridable Function TargetLanguageEventHandler(ByVal delegateTokens As DelegateTokenCollection, Optional ByVal qualifier As String = "") As String Implements IIdentifierDefinition.TargetLanguageEventHandler
		TargetLanguageEventHandler = ""
	End Function

	''' <summary>
	''' Class name tokens delegate to their ClassLine. Every other token, and any failure once it
	''' has been passed to HandleException, gives an empty "New" set.
	''' </summary>
	Public Function Constructors() As SameNamedMethods Implements IIdentifierDefinition.Constructors
		Try
			If IsClassNameToken() Then
				Constructors = CType(LogicalLine(), ClassLine).Constructors()
			Else
				Constructors = New SameNamedMethods("New")
			End If
		Catch x As Exception
			HandleException(Project, x)
			Constructors = New SameNamedMethods("New")
		End Try
	End Function

	''' <summary>
	''' An argument name follows its definition's declared type; if any link in that chain fails,
	''' the exception is swallowed and the class-name check below still runs.
	''' </summary>
	Public Function ImplementsCollectionInterface() As Boolean Implements IIdentifierDefinition.ImplementsCollectionInterface
		Dim me2 As IdentifierToken = CType(Me, IdentifierToken)
		If me2.IsArgumentNameToken() Then
			Try
				Return CType(me2, ArgumentNameToken).Definition.Type.Type().ImplementsCollectionInterface()
			Catch
			End Try
		End If

		If IsClassNameToken() Then
			Return CType(LogicalLine(), ClassLine).ImplementsCollectionInterface()
		End If

		Return False
	End Function

	Public Overrides Function IsArgumentNameToken() As Boolean Implements IIdentifierDefinition.IsArgumentNameToken
		Return False
	End Function

	Public Overridable Function IsStruct() As Boolean Implements IIdentifierDefinition.IsStruct
		Return False
	End Function

	''' <summary>
	''' Returns every term whose g equals s, ignoring case, in term order; the list is empty when
	''' there are none.
	''' </summary>
	Public Function TermsNamed(ByVal s As String) As ArrayList

		Dim x As New ArrayList()
		Dim t As Term
		For Each t In Terms.Contents()
			If t.g.ToUpper() = s.ToUpper() Then
				x.Add(t)
			End If
		Next t

		Return x

	End Function

	Function LogicalLine() As LogicalLine Implements IIdentifierDefinition.LogicalLine
		Return MyBase.LogicalLine()
	End Function

	Function FullName() As String Implements IIdentifierDefinition.FullName
		FullName = FullyQualifiedNameWithoutModule
	End Function

	Public Overridable Function SystemType() As System.Type Implements IIdentifierDefinition.SystemType
		Return GetType(Object)
	End Function
	
	''' <summary>
	''' A name can be indexed when it is an array or its type has a default property.
	''' </summary>
	Public Function IsIndexable() As Boolean Implements IIdentifierDefinition.IsIndexable
		If IsArray() OrElse IsTypeWithDefaultProperty() Then
			Return True
		Else
			Return False
		End If
	End Function
	
	Public Overrides Function IsExternalObject() As Boolean Implements IIdentifierDefinition.IsExternalObject
		Return False
	End Function

	Public Overrides Function IsTypeNameToken() As Boolean Implements IIdentifierDefinition.IsTypeNameToken
		Return MyBase.IsTypeNameToken()
	End Function

	Public Overrides Function IsSubNameToken() As Boolean Implements IIdentifierDefinition.IsSubNameToken
		Return MyBase.IsSubNameToken
	End Function

	Public Overridable Function IsShared() As Boolean Implements IIdentifierDefinition.IsShared
		Return False
	End Function

	Function IsField() As Boolean Implements IIdentifierDefinition.IsField
		Return False
	End Function

	''' <summary>
	''' Only a class line supplies a default property name; an exception is passed to
	''' HandleException and gives "".
	''' </summary>
	Function DefaultPropertyName() As String Implements IIdentifierDefinition.DefaultPropertyName
		Try
			Dim line As LogicalLine = Me.LogicalLine()
			If line.IsClassLine() Then
				Return CType(line, ClassLine).DefaultPropertyName()
			End If
		Catch x As Exception
			HandleException(x)
			Return ""
		End Try
	End Function
End Class
