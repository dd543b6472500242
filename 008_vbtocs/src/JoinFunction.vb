''' <summary>
''' Recognizes the Join built-in with one or two arguments. It emits string.Join with the separator
''' first and the array second.
''' </summary>
Public Class JoinFunction
	Inherits BuiltInStatement
	Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
		Try
			AllTokens = tc
			Me.StartPos = startPos
			If Not (IsStatementNamed("Join")) Then
				Return False
			End If
			If NbrCallingArguments() <> 2 AndAlso NbrCallingArguments() <> 1 Then
				Return False
			End If
			' A second argument is accepted only if its first token is string-typed or vbCrLf. Any
			' other separator makes Match fail, and any exception while checking also counts as no
			' match.
			If NbrCallingArguments() = 2 AndAlso Not (CallingArgument(1).FirstToken.IsStringType) AndAlso Not CallingArgument(1).FirstToken.IsVbCrLfToken Then
				Return False
			End If
			ParseExpression()
			ParseEndingPos()
			Return True
		Catch ex As Exception
			Return False
		End Try
	End Function

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Dim separator As String
		If NbrCallingArguments() = 1 Then
			' With no separator, a quoted single space is used, so Join(a) becomes string.Join("
			' ", a).
			separator = Chr(34) & " " & Chr(34)
		Else
			separator = CallingArgument(1).ToTargetLanguage
		End If
		Return "string.Join(" & separator & ", " & CallingArgument(0).ToTargetLanguage & ")"
	End Function

End Class
