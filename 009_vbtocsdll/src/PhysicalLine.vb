''' <summary>
''' Holds one right-trimmed source line and splits it into tokens, adding each token both to this
''' line's own collection and to the logical statement it belongs to. Parse chooses that statement
''' first. After a continuation it reuses the statement still open from the previous physical line.
''' Otherwise it starts a new unclassified statement chained after the previous line's last one. A
''' colon that separates statements classifies the current statement and opens a new one mid-line,
''' and the last statement is classified at the end unless a continuation keeps it open. Parse reads
''' the previous line's tokens and continuation flag, so that line must be parsed first, and the
''' shared attribute flag carries an open attribute across lines.
''' </summary>
Public NotInheritable Class PhysicalLine
	Inherits LineAbstract
	Private m_Text As String
	Private m_LineNumber As Integer
	''' <summary>
	''' Set by Parse when it finds a continuation underscore; the next line's Parse then appends its
	''' tokens to the same statement instead of starting a new one.
	''' </summary>
	Private m_HasLineContinuation As Boolean = False
	''' <summary>
	''' Name captured before a ":="; StoreArgumentName attaches it to the very next token added and
	''' then clears it.
	''' </summary>
	Private argumentName As String = ""
	''' <summary>
	''' Shared by every instance, so an attribute opened with "&lt;" on one line stays open while
	''' later lines are parsed, until a "&gt;" closes it.
	''' </summary>
	Private Shared inAttribute As Boolean = False
	Public Sub New()

	End Sub
	Sub New(ByVal line As String, ByVal lineNum As Integer, ByVal sourceFile As VBFile)
		MyBase.New(sourceFile)
		' Trailing whitespace is trimmed so that a continuation underscore at the end of the text
		' is the last character Parse sees.
		Text = RTrim(line)
		File = sourceFile
		LineNumber = lineNum
	End Sub
	Public Property HasLineContinuation() As Boolean
		Get
			Return m_HasLineContinuation
		End Get
		Set(ByVal Value As Boolean)
			m_HasLineContinuation = Value
		End Set
	End Property
	Public Overrides Function ToString() As String
		Return Text
	End Function
	Public Property Text() As String
		Get
			Return m_Text
		End Get
		Set(ByVal Value As String)
			m_Text = Value
		End Set
	End Property
	Public Overrides Property Tokens() As LineTokenCollection
		Get
			' Created lazily on first read, so a line that was never parsed still returns a
			' collection rather than Nothing.
			If IsNothing(m_tokens) Then
				m_tokens = New PhysicalLineTokenCollection
			End If
			Return m_tokens
		End Get
		Set(ByVal Value As LineTokenCollection)
			m_tokens = Value
		End Set
	End Property
	Public Property LineNumber() As Integer
		Get
			Return m_LineNumber
		End Get
		Set(ByVal Value As Integer)
			m_LineNumber = Value
		End Set
	End Property
	Public ReadOnly Property PreviousLine() As PhysicalLine
		Get
			If LineNumber < 2 Then Return Nothing
			Return File.PhysicalLines.Contents(LineNumber - 2)
		End Get
	End Property
	Private ReadOnly Property PreviousLogicalLine() As LogicalLine
		Get
			If IsNothing(PreviousLine) Then Return Nothing
			If PreviousLine.Tokens.ContentsCount = 0 Then Return Nothing
			' The statement that owns the previous line's last token is the one still open when
			' that line ended; blank lines carry a blank token, so they also yield one.
			Return PreviousLine.Tokens.LastToken.LogicalLine
		End Get
	End Property
	''' <summary>
	''' Decides whether "&lt;" opens an attribute rather than acting as an operator: only at the
	''' start of a statement, or after a comma, "(", As or the "&gt;" of another attribute, as in
	''' "Sub F(&lt;Out&gt; x". Elsewhere, as in "a &lt; b", the character is buffered as an
	''' operator.
	''' </summary>
	Private Function CanNextTokenBeAttributeStart(ByVal l As LogicalLine) As Boolean
		If l.Tokens.ContentsCount = 0 Then
			Return True
		End If
		Dim t As Token = l.LastToken
		Dim result As Boolean = False
		If t.IsCommaToken Then
			result = True
		ElseIf t.IsLeftParenToken Then
			result = True
		ElseIf t.IsAsToken Then
			result = True
		ElseIf t.IsAttributeEndToken Then
			result = True
		End If
		Return result
	End Function
	''' <summary>
	''' Scans the text one character at a time, gathering ordinary characters in sBuffer and
	''' flushing them through AddToken at each separator, operator or bracket; strings, dates,
	''' comments and attribute brackets get their own token kinds. raiseErrorEvents is passed on to
	''' statement classification.
	''' </summary>
	Public Sub Parse(Optional ByVal raiseErrorEvents As Boolean = True)
		Dim c As Char
		Dim ca As Char()
		Dim sBuffer As String
		Dim iBuiltExpStartPos As Integer
		Dim int As Integer
		Dim i As Integer
		Dim inStringExpression As Boolean
		Dim iStart As Integer
		Dim currentLine As LogicalLine
		Dim dateText As String
		Dim line = StripWhitespace(Text)
		ca = line.ToCharArray
		Dim ubnd As Integer = UBound(ca)
		inStringExpression = False
		sBuffer = ""
		iBuiltExpStartPos = 0
		' The first line starts a fresh statement; after a continuation the previous statement is
		' reused so its tokens keep growing; otherwise a new statement is chained after the
		' previous line's last one.
		If IsNothing(PreviousLine) Then
			currentLine = New UndefinedLine(File, Me)
		Else
			If PreviousLine.HasLineContinuation Then
				currentLine = PreviousLogicalLine
			Else
				currentLine = New UndefinedLine(File, PreviousLogicalLine, Me)
			End If
		End If
		' An empty line still gets a blank token, so the next line can find a statement through
		' PreviousLogicalLine.
		If ubnd = -1 Then
			AddBlankToken(0, currentLine, inAttribute)
		End If
		Dim newLogicalLine As LogicalLine
		For i = 0 To ubnd
			c = ca.GetValue(i)
			' Inside a string every character except a quote is kept literally, so commas, colons
			' and apostrophes there split nothing.
			If inStringExpression AndAlso Not c = """" Then
				sBuffer &= c
			Else
				Select Case c
					Case "<"
						If sBuffer.Length = 0 AndAlso CanNextTokenBeAttributeStart(currentLine) Then
							inAttribute = True
							AddToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
							AddAttributeStartToken(i, currentLine, inAttribute)
							sBuffer = ""
							iBuiltExpStartPos = i + 1
						Else
							sBuffer &= c
						End If
					Case ">"
						' Outside an attribute ">" is buffered so that a following "=" joins it
						' into ">=", and a buffered "<" followed by ">" forms "<>".
						If inAttribute Then
							inAttribute = False
							AddToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
							AddAttributeEndToken(i, currentLine, inAttribute)
							sBuffer = ""
							iBuiltExpStartPos = i + 1
						Else
							sBuffer &= c
						End If
					Case "#"
						int = -1
						dateText = ""
						' Looks ahead for a closing "#"; int only records that one was found. If
						' the text between them parses as a date, it becomes a date token and i
						' jumps to the closing "#"; otherwise the "#" stays in the buffer.
						For iStart = i + 1 To ubnd
							If ca.GetValue(iStart) = "#" Then
								int = i : Exit For
							Else
								dateText &= ca.GetValue(iStart)
							End If
						Next
						If int = -1 Then
							sBuffer &= c
						Else
							If IsDate(dateText) Then
								AddToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
								AddDateToken(dateText, iBuiltExpStartPos, currentLine, inAttribute)
								sBuffer = ""
								iBuiltExpStartPos = iStart + 1
								i = iStart
							Else
								sBuffer &= c
							End If
						End If
					Case """"
						' The opening quote flushes the buffer and is not stored, so the string
						' token holds only the text between the quotes.
						If inStringExpression = False Then
							inStringExpression = True
							AddToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
							sBuffer = ""
							iBuiltExpStartPos = i
						Else
							If i < ubnd Then
								' A doubled quote inside a string is an escaped quote: both
								' characters are kept and the second is skipped, so "a""b" yields
								' the text a""b.
								If ca.GetValue(i + 1) = """" Then
									sBuffer &= """"""
									i += 1
								Else
									AddStringToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
									sBuffer = ""
									iBuiltExpStartPos = i + 1
									inStringExpression = False
								End If
							Else
								AddStringToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
								sBuffer = ""
								iBuiltExpStartPos = i + 1
								inStringExpression = False
							End If
						End If
					Case ","
						AddToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
						AddCommaToken(i, currentLine, inAttribute)
						sBuffer = ""
						iBuiltExpStartPos = i + 1
					' The rest of the line after the apostrophe becomes the comment text, and Exit
					' For ends the scan, so an underscore or colon inside a comment has no effect.
					Case "'"
						AddToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
						AddCommentToken(Mid(line, i + 2), i + 1, currentLine, inAttribute)
						sBuffer = ""
						Exit For
					Case "R"
						' Rem counts only at the start of a word (empty buffer) and when IsRemark
						' accepts it, so Remove stays an identifier. For "Rem note" starting at i,
						' Mid(line, i + 5) skips the four characters "Rem " and gives "note"; a
						' bare Rem at line end gives an empty comment.
						If sBuffer.Length = 0 AndAlso IsRemark(Mid(line, i + 1)) Then
							AddToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
							If ubnd > i + 3 Then
								AddCommentToken(Mid(line, i + 5), i + 1, currentLine, inAttribute)
							Else
								AddCommentToken("", i, currentLine, inAttribute)
							End If
							sBuffer = ""
							Exit For
						Else
							sBuffer &= c
						End If
					Case "r"
						' Same handling as the upper-case branch, for a word starting with a
						' lower-case r.
						If sBuffer.Length = 0 AndAlso IsRemark(Mid(line, i + 1)) Then
							AddToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
							If ubnd > i + 3 Then
								AddCommentToken(Mid(line, i + 5), i + 1, currentLine, inAttribute)
							Else
								AddCommentToken("", i, currentLine, inAttribute)
							End If
							sBuffer = ""
							Exit For
						Else
							sBuffer &= c
						End If
					Case "+", "-"
						' Keeps the sign of an exponent inside a number. For "1E+5" or "1E-5" the
						' buffer is "1E", "1" is numeric and the next character "5" is numeric.
						If sBuffer.Length > 1 AndAlso _
								Microsoft.VisualBasic.Right(sBuffer, 1).ToUpper = "E" AndAlso _
								IsNumeric(Microsoft.VisualBasic.Left(sBuffer, sBuffer.Length - 1)) AndAlso _
								i < ubnd AndAlso IsNumeric(ca.GetValue(i + 1)) Then
							sBuffer &= c
						Else
							' Otherwise the sign becomes its own token. Before "=" it stays
							' buffered, so the "=" branch forms "+=" or "-=". At the very end of
							' the line it also stays buffered until the final flush emits it.
							AddToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
							sBuffer = c
							iBuiltExpStartPos = i
							If i < ubnd Then
								If Not ca.GetValue(i + 1) = "=" Then
									AddToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
									sBuffer = ""
									iBuiltExpStartPos = i + 1
								End If
							End If
						End If
					Case "*"
						' Same rule as for "+": a lone "*" is a token, and "*=" is completed by
						' the "=" branch.
						AddToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
						sBuffer = c
						iBuiltExpStartPos = i
						If i < ubnd Then
							If Not ca.GetValue(i + 1) = "=" Then
								AddToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
								sBuffer = ""
								iBuiltExpStartPos = i + 1
							End If
						End If
					Case "/"
						' Handled like "*", so "/=" is completed by the "=" branch.
						AddToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
						sBuffer = c
						iBuiltExpStartPos = i
						If i < ubnd Then
							If Not ca.GetValue(i + 1) = "=" Then
								AddToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
								sBuffer = ""
								iBuiltExpStartPos = i + 1
							End If
						End If
					Case "&"
						' Directly after a name character "&" is kept in the buffer, as a type
						' character such as x&. After a space, a quote, ")" or at the start of the
						' text, it is an operator or a literal prefix.
						If i > 0 AndAlso _
								Not ca.GetValue(i - 1) = " " AndAlso _
								Not ca.GetValue(i - 1) = """" AndAlso _
								Not ca.GetValue(i - 1) = ")" Then
							sBuffer &= c
						Else
							AddToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
							If i < ubnd Then
								' "&" followed by O, o or H is buffered as the start of a prefixed
								' literal, and before "=" it is buffered to form "&="; anything
								' else is the concatenation operator.
								If (ca.GetValue(i + 1) = "O" OrElse ca.GetValue(i + 1) = "o" OrElse ca.GetValue(i + 1) = "H") Or ca.GetValue(i + 1) = "=" Then
									sBuffer = c
									iBuiltExpStartPos = i
								Else
									AddConcatenationToken(i, currentLine, inAttribute)
									sBuffer = ""
									iBuiltExpStartPos = i + 1
								End If
							Else
								AddConcatenationToken(i, currentLine, inAttribute)
								sBuffer = ""
							End If
						End If
					Case "="
						' A buffer holding one of these single operator characters means a
						' compound operator: in "a <= b" the "<" is buffered after the identifier
						' a, and "=" joins it into one "<=" token. Otherwise the pending text and
						' a lone "=" are flushed as two tokens.
						If Not sBuffer = "&" AndAlso _
								Not sBuffer = "+" AndAlso _
								Not sBuffer = "-" AndAlso _
								Not sBuffer = "*" AndAlso _
								Not sBuffer = "/" AndAlso _
								Not sBuffer = "<" AndAlso _
								Not sBuffer = ">" Then
							AddToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
							sBuffer = c
							AddToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
							sBuffer = ""
							iBuiltExpStartPos = i + 1
						Else
							sBuffer &= c
							AddToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
							sBuffer = ""
							iBuiltExpStartPos = i + 1
						End If
					Case "("
						AddToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
						AddLeftParenToken(i, currentLine, inAttribute)
						sBuffer = ""
						iBuiltExpStartPos = i + 1
					Case ")"
						AddToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
						AddRightParenToken(i, currentLine, inAttribute)
						sBuffer = ""
						iBuiltExpStartPos = i + 1
					Case "{"
						AddToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
						AddArrayStartToken(i, currentLine, inAttribute)
						sBuffer = ""
						iBuiltExpStartPos = i + 1
					Case "}"
						AddToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
						AddArrayEndToken(i, currentLine, inAttribute)
						sBuffer = ""
						iBuiltExpStartPos = i + 1
					Case "_"
						' An underscore acts as a continuation only when it stands alone. It must
						' be preceded by a space, a tab or the start of the text, and followed by
						' whitespace or the end (or by a quote when whitespace precedes it). It
						' emits no token and only sets HasLineContinuation; inside a name such as
						' my_var it is buffered.
						If i > 0 Then
							If ca.GetValue(i - 1) = " " OrElse _
							   ca.GetValue(i - 1) = vbTab Then
								If i < ubnd Then
									If ca.GetValue(i + 1) = " " OrElse _
									   ca.GetValue(i + 1) = vbTab OrElse _
									   ca.GetValue(i + 1) = """" Then
										AddToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
										HasLineContinuation = True
										sBuffer = ""
										iBuiltExpStartPos = i + 1
									Else
										sBuffer &= c
									End If
								Else
									AddToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
									HasLineContinuation = True
									sBuffer = ""
									iBuiltExpStartPos = i + 1
								End If
							Else
								sBuffer &= c
							End If
						Else
							If i < ubnd Then
								If ca.GetValue(i + 1) = " " OrElse _
								   ca.GetValue(i + 1) = vbTab Then
									AddToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
									HasLineContinuation = True
									sBuffer = ""
									iBuiltExpStartPos = i + 1
								Else
									sBuffer &= c
								End If
							Else
								AddToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
								HasLineContinuation = True
								sBuffer = ""
								iBuiltExpStartPos = i + 1
							End If
						End If
					Case ":"
						' For ":=" the pending text is a named-argument name. Inside an attribute
						' it becomes a parameter-name token followed by a ":=" token. In every
						' case it is stored in argumentName so the next token added carries it,
						' and i skips the "=".
						If Not i = ubnd Then
							If ca.GetValue(i + 1) = "=" Then
								If inAttribute Then
									AddAttributeParameterNameToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
									AddColonEqualsToken(i, currentLine, inAttribute)
								End If
								argumentName = sBuffer
								sBuffer = ""
								i += 1
								iBuiltExpStartPos = i + 1
								Exit Select
							End If
						End If
						' Inside an attribute a colon is glued to the preceding text, so
						' "<Assembly: X>" yields the token "Assembly:" instead of splitting the
						' statement.
						If Not inStringExpression AndAlso inAttribute Then
							sBuffer &= c
							AddToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
							sBuffer = ""
							iBuiltExpStartPos = i + 1
							Exit Select
						End If
						' Otherwise the colon separates statements: the current one is flushed and
						' classified, and a new statement chained after it receives the rest of
						' the line.
						If i > 0 Then
							If ca.GetValue(i - 1) = " " OrElse _
							   ca.GetValue(i - 1) = vbTab Then
								AddToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
								newLogicalLine = FinishLogicalLine(currentLine, raiseErrorEvents)
								sBuffer = ""
								iBuiltExpStartPos = i + 1
								currentLine = New UndefinedLine(File, newLogicalLine, Me)
							Else
								' A colon right after text, as in "x=1:y=2" or a label "Start:",
								' splits only when something other than a comment follows; the
								' colon is then appended to the flushed text, giving "1:". At line
								' end or before a comment it stays buffered, so "Start:" remains
								' one token.
								Dim t As String
								Try
									t = Mid(line, i + 2).Trim.ToUpper
								Catch
									t = ""
								End Try
								If t.Length > 0 AndAlso Not t Like "'*" AndAlso Not t Like "REM*" Then
									sBuffer &= c
									AddToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
									newLogicalLine = FinishLogicalLine(currentLine, raiseErrorEvents)
									sBuffer = ""
									iBuiltExpStartPos = i + 1
									currentLine = New UndefinedLine(File, newLogicalLine, Me)
								Else
									sBuffer &= c
								End If
							End If
						Else
							AddToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
							newLogicalLine = FinishLogicalLine(currentLine, raiseErrorEvents)
							sBuffer = ""
							iBuiltExpStartPos = i + 1
							currentLine = New UndefinedLine(File, newLogicalLine, Me)
						End If
					Case vbTab
						' Spaces and tabs only end the pending token; no whitespace tokens are
						' created.
						AddToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
						sBuffer = ""
						iBuiltExpStartPos = i + 1
					Case " "
						AddToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
						sBuffer = ""
						iBuiltExpStartPos = i + 1
					Case Else
						sBuffer &= c
				End Select
			End If
		Next i
		' Flushes whatever remains, such as an operator left pending at the end of the line.
		AddToken(sBuffer, iBuiltExpStartPos, currentLine, inAttribute)
		' The statement is classified only when no continuation keeps it open; otherwise the next
		' line's Parse appends to it and classifies it later.
		If currentLine.GetType Is GetType(UndefinedLine) AndAlso Not HasLineContinuation Then
			FinishLogicalLine(currentLine, raiseErrorEvents)
		End If
	End Sub
	''' <summary>
	''' ClassifyLine replaces the unclassified statement with a classified one. The tokens are repointed to
	''' it, and it is added to its parent's logical lines, or to the file's when it has no parent.
	''' </summary>
	Private Function FinishLogicalLine(ByVal l As LogicalLine, Optional ByVal raiseErrorEvents As Boolean = True) As LogicalLine
		' The cast requires the statement to still be unclassified; the classified result is
		' returned so the caller can chain the next statement after it.
		Dim ll = CType(l, UndefinedLine).ClassifyLine(raiseErrorEvents)
		l.Tokens.Line = ll
		If IsNothing(ll.Parent) Then
			ll.File.LogicalLines.Add(ll)
		Else
			ll.Parent.LogicalLines.Add(ll)
		End If
		Return ll
	End Function
	''' <summary>
	''' Accepts exactly "Rem" in any case, or "Rem" followed by a space or tab; "Remark" and "Re"
	''' are rejected.
	''' </summary>
	Private Function IsRemark(ByVal s As String) As Boolean
		Dim t As String = UCase(s)
		If s.Length < 3 Then Return False
		If s.Length = 3 Then
			If t = "REM" Then
				Return True
			Else
				Return False
			End If
		End If
		If Left(t, 3) = "REM" Then
			If Mid(t, 4, 1) = " " OrElse Mid(t, 4, 1) = vbTab Then
				Return True
			End If
		End If
		Return False
	End Function
	Private Sub StoreArgumentName(ByVal t As Token)
		' One-shot: the stored name goes onto the first token added after ":=" and is then
		' cleared, so later tokens get none.
		If argumentName <> "" Then
			t.ArgumentName = argumentName
			argumentName = ""
		End If
	End Sub
	''' <summary>
	''' Each token is appended both to this physical line and to its statement in the same order;
	''' LogicalLines relies on that order to recover the statements this line touches.
	''' </summary>
	Private Sub AddTokenToCollection(ByVal t As Token, ByVal targetLine As LogicalLine)
		StoreArgumentName(t)
		Tokens.Add(t)
		targetLine.Tokens.Add(t)
	End Sub
	''' <summary>
	''' Flushes are called freely with an empty buffer, and empty text is ignored here. A token that
	''' ClassifyToken turns into Nothing is dropped, and a new token's index is the statement's
	''' current token count.
	''' </summary>
	Private Sub AddToken(ByVal tokenText As String, ByVal pos As Integer, ByVal targetLine As LogicalLine, ByVal isInAttribute As Boolean)
		If (tokenText.Length = 0) Then Exit Sub
		If IsNothing(targetLine) Then Exit Sub
		Dim t As Token
		t = (New UndefinedToken(targetLine.Tokens, targetLine.Tokens.ContentsCount, tokenText, isInAttribute)).ClassifyToken
		If IsNothing(t) Then Exit Sub
		AddTokenToCollection(t, targetLine)
	End Sub
	Private Sub AddStringToken(ByVal tokenText As String, ByVal pos As Integer, ByVal targetLine As LogicalLine, ByVal isInAttribute As Boolean)
		Dim t As Token = New StringToken(targetLine.Tokens, targetLine.Tokens.ContentsCount, tokenText, isInAttribute)
		AddTokenToCollection(t, targetLine)
	End Sub
	Private Sub AddAttributeToken(ByVal tokenText As String, ByVal pos As Integer, ByVal targetLine As LogicalLine, ByVal isInAttribute As Boolean)
		Dim t As Token = New AttributeToken(targetLine.Tokens, targetLine.Tokens.ContentsCount, tokenText, isInAttribute)
		AddTokenToCollection(t, targetLine)
	End Sub
	Private Sub AddArrayEndToken(ByRef pos As Integer, ByVal targetLine As LogicalLine, ByVal isInAttribute As Boolean)
		Dim t As Token = New ArrayEndToken(targetLine.Tokens, targetLine.Tokens.ContentsCount, isInAttribute)
		AddTokenToCollection(t, targetLine)
	End Sub
	Private Sub AddArrayStartToken(ByRef pos As Integer, ByVal targetLine As LogicalLine, ByVal isInAttribute As Boolean)
		Dim t As Token = New ArrayStartToken(targetLine.Tokens, targetLine.Tokens.ContentsCount, isInAttribute)
		AddTokenToCollection(t, targetLine)
	End Sub
	Private Sub AddAttributeEndToken(ByRef pos As Integer, ByVal targetLine As LogicalLine, ByVal isInAttribute As Boolean)
		Dim t As Token = New AttributeEndToken(targetLine.Tokens, targetLine.Tokens.ContentsCount, isInAttribute)
		AddTokenToCollection(t, targetLine)
	End Sub
	Private Sub AddAttributeParameterNameToken(ByVal tokenText As String, ByVal pos As Integer, ByVal targetLine As LogicalLine, ByVal isInAttribute As Boolean)
		Dim t As Token = New IdentifierReferenceToken(targetLine.Tokens, targetLine.Tokens.ContentsCount, tokenText, isInAttribute)
		AddTokenToCollection(t, targetLine)
	End Sub
	Private Sub AddAttributeStartToken(ByRef pos As Integer, ByVal targetLine As LogicalLine, ByVal isInAttribute As Boolean)
		Dim t As Token = New AttributeStartToken(targetLine.Tokens, targetLine.Tokens.ContentsCount, isInAttribute)
		AddTokenToCollection(t, targetLine)
	End Sub
	Private Sub AddConcatenationToken(ByRef pos As Integer, ByVal targetLine As LogicalLine, ByVal isInAttribute As Boolean)
		Dim t As Token = New ConcatenationToken(targetLine.Tokens, targetLine.Tokens.ContentsCount, isInAttribute)
		AddTokenToCollection(t, targetLine)
	End Sub
	Private Sub AddDateToken(ByVal tokenText As String, ByVal pos As Integer, ByVal targetLine As LogicalLine, ByVal isInAttribute As Boolean)
		Dim t As Token = New DateToken(targetLine.Tokens, targetLine.Tokens.ContentsCount, tokenText, isInAttribute)
		AddTokenToCollection(t, targetLine)
	End Sub
	Private Sub AddBlankToken(ByRef pos As Integer, ByVal targetLine As LogicalLine, ByVal isInAttribute As Boolean)
		' Any failure is swallowed, leaving the blank line without a token.
		Try
			If targetLine Is Nothing Then Exit Sub
			Dim t As Token = New BlankToken(targetLine.Tokens, targetLine.Tokens.ContentsCount, isInAttribute)
			AddTokenToCollection(t, targetLine)
		Catch e As Exception
		End Try
	End Sub
	Private Sub AddCommaToken(ByRef pos As Integer, ByVal targetLine As LogicalLine, ByVal isInAttribute As Boolean)
		If targetLine Is Nothing Then Exit Sub
		Dim t As Token = New CommaToken(targetLine.Tokens, targetLine.Tokens.ContentsCount, isInAttribute)
		AddTokenToCollection(t, targetLine)
	End Sub
	Private Sub AddCommentToken(ByVal tokenText As String, ByVal pos As Integer, ByVal targetLine As LogicalLine, ByVal isInAttribute As Boolean)
		If targetLine Is Nothing Then Exit Sub
		Dim t As Token = New CommentToken(targetLine.Tokens, targetLine.Tokens.ContentsCount, tokenText, isInAttribute)
		AddTokenToCollection(t, targetLine)
	End Sub
	Private Sub AddColonEqualsToken(ByRef pos As Integer, ByVal targetLine As LogicalLine, ByVal inAttribute As Boolean)
		If targetLine Is Nothing Then Exit Sub
		Dim t As Token = New ColonEqualsToken(targetLine.Tokens, targetLine.Tokens.ContentsCount, inAttribute)
		AddTokenToCollection(t, targetLine)
	End Sub
	Private Sub AddLeftParenToken(ByRef pos As Integer, ByVal targetLine As LogicalLine, ByVal inAttribute As Boolean)
		If targetLine Is Nothing Then Exit Sub
		Dim t As Token = New LeftParenToken(targetLine.Tokens, targetLine.Tokens.ContentsCount, inAttribute)
		AddTokenToCollection(t, targetLine)
	End Sub
	Private Sub AddRightParenToken(ByRef pos As Integer, ByVal targetLine As LogicalLine, ByVal isInAttribute As Boolean)
		If targetLine Is Nothing Then Exit Sub
		Dim t As Token = New RightParenToken(targetLine.Tokens, targetLine.Tokens.ContentsCount, isInAttribute)
		AddTokenToCollection(t, targetLine)
	End Sub
	Private Sub AddLineContinuationToken(ByRef pos As Integer, ByVal targetLine As LogicalLine, ByVal isInAttribute As Boolean)
		If targetLine Is Nothing Then Exit Sub
		Dim t As Token = New LineContinuationToken(targetLine.Tokens, targetLine.Tokens.ContentsCount, isInAttribute)
		AddTokenToCollection(t, targetLine)
	End Sub
	Private Sub AddLineSplitToken(ByRef pos As Integer, ByVal targetLine As LogicalLine, ByVal isInAttribute As Boolean)
		If targetLine Is Nothing Then Exit Sub
		Dim t As Token = New LineSplitToken(targetLine.Tokens, targetLine.Tokens.ContentsCount, isInAttribute)
		AddTokenToCollection(t, targetLine)
	End Sub
	''' <summary>
	''' Walks this line's tokens in order and records each change of owning statement, so "a = 1 : b
	''' = 2" gives two statements, and a line that continues an earlier statement lists that
	''' statement first. Any exception returns what was gathered so far.
	''' </summary>
	Public ReadOnly Property LogicalLines() As LogicalLineCollection
		Get
			Dim result As New LogicalLineCollection
			Dim lastLogicalLine As LogicalLine = Nothing
			Dim newLogicalLine As LogicalLine
			Try
				For Each t In Tokens.Contents
					newLogicalLine = CType(t, Token).LogicalLine
					If Not (lastLogicalLine Is newLogicalLine) Then
						lastLogicalLine = newLogicalLine
						result.Add(lastLogicalLine)
					End If
				Next
				Return result
			Catch e As Exception
				Return result
			End Try
		End Get
	End Property
End Class
