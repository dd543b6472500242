''' <summary>
''' Matches Chr(n) with a literal integer n below 128 and emits it as a character literal, or as a
''' string inside a String constant.
''' </summary>
Public NotInheritable Class ChrFunction
	Inherits BuiltInStatement

	''' <summary>
	''' Kept as text; the Number getter converts it back to an integer.
	''' </summary>
	Private m_Number As String

	Public Property Number() As Integer
		Get
			Return CType(m_Number, Integer)
		End Get
		Set(ByVal value As Integer)
			m_Number = CStr(Value)
		End Set
	End Property


	Private m_chrToken As IdentifierReferenceToken
	Public Property ChrToken() As IdentifierReferenceToken
		Get
			Return m_chrToken
		End Get
		Set(ByVal value As IdentifierReferenceToken)
			m_chrToken = value
		End Set
	End Property

	Public Overrides Function Match(tc As TokenCollection, ByVal startPos As Integer) As Boolean
		Try
			Dim t0 As Token = tc.Token(startPos)
			If t0.IsIdentifierReferenceToken = False Then
				Return False
			Else
				ChrToken = CType(t0, IdentifierReferenceToken)
				' The tokens must be exactly Chr, (, integer, ) in that order. EndingPos then
				' points at the closing parenthesis three tokens on.
				If t0.Value.ToUpper = "CHR" AndAlso t0.NextLogicalToken.IsLeftParenToken AndAlso t0.NextLogicalToken.NextLogicalToken.IsIntegerTypeToken AndAlso t0.NextLogicalToken.NextLogicalToken.NextLogicalToken.IsRightParenToken Then
					Number = CType(CType(t0.NextLogicalToken.NextLogicalToken, IntegerTypeToken).Value, Integer)
					If Number < 128 Then
						'only code values less than 128 are native to C#
						EndingPos = startPos + 3
						Return True
					End If
				End If
				Return False
			End If
		Catch ex As Exception
			Return False
		End Try
	End Function


	''' <summary>
	''' changes the chr function to its target language equivalent
	''' </summary>
	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Dim ret As String
		Select Case Number

			'I am forcing each of these cases both because the Convert.ToChar() function is locale specific, and because
			'these are the commonly used ones in the codes

			Case Is = 0
				ret = "\0"
			Case Is = 7
				ret = "\a"
			Case Is = 8
				ret = "\b"
			Case Is = 9
				ret = "\t"
			Case Is = 10
				ret = "\n"
			Case Is = 11
				ret = "\v"
			Case Is = 12
				ret = "\f"
			Case Is = 13
				ret = "\r"
			Case Else
				ret = Conversion.Hex(Number)
				If ret.Length = 1 Then ret = "\u000" & ret Else ret = "\u00" & ret
		End Select


		' Inside a String constant declaration the value must be a string, so double quotes are
		' used instead of single.
		If ChrToken.LogicalLine.IsConstantDeclarationLine Then
			Dim [cdec] As ConstantDeclarationLine = CType(ChrToken.LogicalLine, ConstantDeclarationLine)
			Dim cd As ConstantDefinition = CType([cdec].Definitions(0), ConstantDefinition)
			If cd.Type.ToTargetLanguage.ToUpper = "STRING" Then
				Return """" & ret & """"
			End If
		End If
		Return "'" & ret & "'"
	End Function

End Class
