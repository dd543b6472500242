Public NotInheritable Class LeftParenToken
	Inherits ParenthesisToken
	Public Sub New()
		MyBase.New()
	End Sub
	Public Overrides Function IsLeftParenToken() As Boolean
		Return True
	End Function
	Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
		ByVal logicalLineIndex As Integer, _
		ByVal isInAttribute As Boolean)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
	End Sub
	Public ReadOnly Overrides Property Keyword() As String
		Get
			Return "("
		End Get
	End Property
	Public Overrides ReadOnly Property ArrayToken() As String
		Get
			Return "["
		End Get
	End Property
	Public Function MatchingRightParenToken() As RightParenToken
		'when called, the current token must be the left parent token
		Dim parenCount As Integer = 1
		Dim sc As Token = Me.NextLogicalToken
		Do While Not IsNothing(sc)
			If sc.IsLeftParenToken Then
				parenCount = parenCount + 1
			End If
			If sc.IsRightParenToken Then
				parenCount = parenCount - 1
				If parenCount = 0 Then
					Return DirectCast(sc, RightParenToken)
				End If
			End If
			If sc Is sc.NextLogicalToken Then
				Return Nothing
			End If
			sc = sc.NextLogicalToken
		Loop
		Return Nothing
	End Function
	Public Overrides Function IsAroundGenericType() As Boolean
		'When called, the current token is the left paren token
		Try
			If NextLogicalToken.IsOfToken Then
				Return True
			Else
				Return False
			End If
		Catch ex As Exception
			HandleException(ex)
			Return False
		End Try
	End Function
	Public Overrides Function GenericTypeToken() As String
		'When called, the current token is the left paren token
		Return "<"
	End Function
End Class
