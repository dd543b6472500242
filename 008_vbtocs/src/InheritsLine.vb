''' <summary>
''' Recognizes an Inherits statement and records what it names on the enclosing line instead of
''' producing output. Under a class line it sets the superclass token and, when a generic "(Of ...)"
''' follows, the generic definition. Under an interface line it collects the names after Inherits as
''' super-interfaces. The line itself is not converted, because ShouldConvertToTargetLanguage is
''' false.
''' </summary>
Public NotInheritable Class InheritsLine
	Inherits NonAggregateLogicalLine
	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub
	''' <summary>
	''' Matches a line whose first logical token is Inherits. An empty line fails the count check
	''' first, so FirstLogicalToken is never read for it.
	''' </summary>
	Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			If u.LogicalTokenCount < 1 Then
				Return False
			End If
			If u.FirstLogicalToken.IsInheritsToken() Then
				Return True
			End If
			Return False
		End Get
	End Property
	Public Overrides Function IsInheritsLine() As Boolean
		Return True
	End Function
	Protected Overrides Function Parse() As Boolean
		' Resolution of superclass MUST be done in class SuperclassReferenceToken
		' to avoid stack overflow in front end
		If LogicalTokenCount < 2 Then Return False
		If Parent.IsClassLine Then
			Dim cl As ClassLine = DirectCast(Parent, ClassLine)
			cl.SuperclassToken = New SuperclassReferenceToken(SecondLogicalToken)
			Dim t As Token = ThirdLogicalToken
			If Not IsNothing(t) Then
				If t.IsLeftParenToken Then
					Dim lp As LeftParenToken = DirectCast(t, LeftParenToken)
					t = t.NextLogicalToken
					If Not IsNothing(t) AndAlso t.IsOfToken Then
						' The range runs from the left paren to its matching right paren, so
						' "Inherits Base(Of T)" stores the tokens of "(Of T)".
						cl.GenericDefinition = New TokenCollection(Me.Tokens, lp.LogicalLineIndex, lp.MatchingRightParenToken.LogicalLineIndex)
					End If
				End If
			End If
			' Points the new superclass token's line collection at the class line itself.
			DirectCast(cl.SuperclassToken, SuperclassReferenceToken).LogicalLineTokenCollection.Line = cl
			Return True
		End If
		If Parent.IsInterfaceLine Then
			Dim t As Token = Me.LastLogicalToken
			If IsNothing(t) Then Return False
			' The range runs from the second to the last logical token, so "Inherits IA, IB"
			' yields IA and IB; the collection drops the comma.
			DirectCast(Parent, InterfaceLine).SuperInterfaces = New InterfaceNameTokenCollection(Me.Tokens, SecondLogicalToken.LogicalLineIndex, t.LogicalLineIndex)
			Return True
		End If
		' A parent that is neither a class line nor an interface line still parses successfully,
		' with nothing recorded.
		Return True ' nested class
	End Function

	Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
		Get
			Return False
		End Get
	End Property

End Class
