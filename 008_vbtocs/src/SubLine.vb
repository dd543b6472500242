''' <summary>
''' Logical line for a Sub declaration header, translated into a void method signature. Match
''' accepts lines with a Sub token that contain neither End nor Exit. The class supplies the
''' name-token and identifying-type hooks to its routine base, and ParseHandles fills HandlesClauses
''' from the tail of the token list. ToTargetLanguage adjusts the modifiers first (shared in
''' modules, shadows for renamed implementations, public by default, shared for external routines).
''' Those calls must come before Modifiers.ToTargetLanguage so the adjusted modifiers appear in the
''' output.
''' </summary>
Public Class SubLine

	Inherits RoutineLineAbstract
	Private m_HandlesClauses As HandlesClauseTokenCollection
	
	Public Sub New()
		MyBase.New()
		
	End Sub
	
	Public Sub New(ul As UndefinedLine)
		MyBase.new(ul)
	End Sub
	
	Public Property HandlesClauses() As HandlesClauseTokenCollection
		Get
			' Created on first read so callers never receive Nothing. ParseHandles replaces it
			' with a fresh collection.
			If IsNothing(m_HandlesClauses) Then m_HandlesClauses = New HandlesClauseTokenCollection()
			Return m_HandlesClauses
		End Get
		Set(ByVal Value As HandlesClauseTokenCollection)
			m_HandlesClauses = Value
		End Set
	End Property
	
	Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
		Get
			Return GetType(SubToken)
		End Get
	End Property
	
	Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
		Return New SubNameToken(t)
	End Function
	
	Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			
			If u.LogicalTokenCount = 0 Then Return False
			' Any Sub token qualifies, but End Sub and Exit Sub lines are excluded by the presence
			' of their End or Exit token.
			If u.Tokens.AnyTokenIs(GetType(SubToken)) Then
				If u.Tokens.AnyTokenIs(GetType(EndToken)) Then Return False
				If u.Tokens.AnyTokenIs(GetType(ExitToken)) Then Return False
				Return True
			End If
			Return False
		End Get
	End Property
	
	Public Overrides Function IsSubLine() As Boolean
		Return True
	End Function
	
	Private Function IsMainMethod() As Boolean
		' True for a non-private Sub named Main in any letter case that sits inside a module.
		If Name.Value.ToUpper = "MAIN" AndAlso IsNothing(ContainingModuleLine) = False AndAlso Not Modifiers.IsPrivate() Then Return True
		Return False
	End Function
	
	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Dim argumentsText, modifiersText As String
		
		ForceSharedIfInModule()
		ForceShadowsIfImplementingMethodRenamed()
		Modifiers.ForcePublicIfNoVisibilitySpecified()
		If IsExternalRoutine Then Modifiers.ForceShared()
		Dim t As New System.Text.StringBuilder
		Dim n As String = NameToTargetLanguage()
		' For J# output, a module's Main is renamed main and preceded by an STAThread attribute
		' written inside a comment.
		If TargetLanguage = TargetLanguageType.JSharp AndAlso IsMainMethod() Then
			t.Append("/** @attribute System.STAThread() */")
			t.Append(vbCrLf)
			n = "main"
		End If
		t.Append(StaticVariablesToTargetLanguage)
		modifiersText = Me.Modifiers.ToTargetLanguage()
		argumentsText = ""
		If modifiersText.Length > 0 Then t.Append(modifiersText & " ")
		' Puts the extern keyword after any static-variable or modifier text already in the
		' builder, with spacing that depends on whether anything precedes it.
		If t.Length > 0 Then
			If IsExternalRoutine Then t.Append(" " & TargetExternalKeyword & " ")
		Else
			If IsExternalRoutine Then t.Append(TargetExternalKeyword & " ")
		End If
		If Not IsNothing(Arguments) Then argumentsText = Arguments.ToTargetLanguage()
		
		t.Append("void ")
		t.Append(n)
		If Not GenericArguments Is Nothing Then t.Append(GenericArguments.ToTargetLanguage())
		t.Append("(")
		t.Append(argumentsText)
		t.Append(")")
		
		' Abstract, interface and external routines end with a semicolon and have no body. All
		' others open a brace on the next line, which is why ShouldHaveBraceAfterLine is False.
		If Modifiers.IsMustOverride OrElse IsInterfaceMemberLine OrElse IsExternalRoutine Then
			t.Append(";")
		Else
			t.Append(vbCrLf)
			t.Append("{")
		End If
		Return t.ToString
	End Function
	
	Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
		Get
			Return False
		End Get
	End Property
	
	Public Overrides Function IsExitableLine() As Boolean
		Return True
	End Function
	
	''' <summary>
	''' Every token from startIndex through the last logical token becomes one handles clause,
	''' except commas. For example, tokens A , B give two clauses. The method returns False and
	''' leaves HandlesClauses untouched when there is no last token or startIndex lies past it.
	''' </summary>
	Public Function ParseHandles(ByVal startIndex As Integer) As Boolean
		Dim lastToken As Token
		lastToken = LastLogicalToken()
		If IsNothing(lastToken) Then Return False
		If startIndex > lastToken.LogicalLineIndex() Then Return False
		HandlesClauses = New HandlesClauseTokenCollection()
		For i As Integer = startIndex To lastToken.LogicalLineIndex()
			Dim t As Token = Me.Tokens.Item(i)
			If Not t.IsCommaToken Then HandlesClauses.Add(New HandlesClauseToken(t))
		Next
		Return True
	End Function
	
End Class
