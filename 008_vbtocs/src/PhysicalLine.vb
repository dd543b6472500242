' Holds one physical line of source text and splits it into tokens one character at a time. Each
' token is attached both to this physical line and to the logical line it belongs to. Parse
' decides where logical lines begin. A continued previous line keeps its logical line open. A
' statement-separating colon closes the current logical line through FinishLogicalLine and opens a
' new UndefinedLine chained after it. Every token is stored through AddTokenToCollection, which
' first attaches any pending ':=' name. Lines must be parsed in order, because Parse reads the
' previous physical line's tokens and continuation flag, and attribute state lives in a shared
' field across calls.
Imports System

Public NotInheritable Class PhysicalLine
    Inherits LineAbstract

#Region "Private Member Variables"

    ''' <summary>
    ''' Holds the right-trimmed text from the constructor; Parse scans it and ToString returns it.
    ''' </summary>
    Private m_Text As String
    Private m_LineNumber As Integer
    ''' <summary>
    ''' Parse sets this when it finds a '_' continuation and does not clear it. The next physical
    ''' line's Parse reads it to keep adding tokens to the same logical line.
    ''' </summary>
    Private m_HasLineContinuation As Boolean = False
    ''' <summary>
    ''' Holds the name written before ':=' until StoreArgumentName moves it onto the next token
    ''' added.
    ''' </summary>
    Private argumentName As String = ""

#End Region

#Region "New"

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' LineNumber must be 1-based and must match this line's position in File.PhysicalLines,
    ''' because PreviousLine indexes that list with LineNumber - 2.
    ''' </summary>
    Public Sub New(ByVal line As String, ByVal lineNumber As Integer, ByVal vbFile As VBFile)
        MyBase.New(vbFile)
        Text = RTrim(line)
        File = vbFile
        Me.LineNumber = lineNumber
    End Sub

#End Region

#Region "Properties"

    Public Property HasLineContinuation() As Boolean
        Get
            Return m_HasLineContinuation
        End Get
        Set(ByVal value As Boolean)
            m_HasLineContinuation = value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Returns the stored trimmed text, not text rebuilt from the tokens.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Text
    End Function

#End Region

#Region "Public Properties"

    Public Property Text() As String
        Get
            Return m_Text
        End Get
        Set(ByVal Value As String)
            m_Text = Value
        End Set
    End Property

    ''' <summary>
    ''' The collection is created on first read, so a line has an empty collection even before Parse
    ''' runs. It receives every token of this line in scan order, whichever logical line each
    ''' belongs to.
    ''' </summary>
    Public Overrides Property Tokens() As LineTokenCollection
        Get
            If IsNothing(m_tokens) Then
                m_tokens = New PhysicalLineTokenCollection()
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

#End Region

#Region "Helper Functions"

    Public ReadOnly Property PreviousLine() As PhysicalLine
        Get
            If LineNumber < 2 Then
                Return Nothing
            End If
            Return CType(File.PhysicalLines.Contents(LineNumber - 2), _
             PhysicalLine)
        End Get
    End Property

    ''' <summary>
    ''' Returns the logical line that owns the previous physical line's last token. It is Nothing
    ''' when there is no previous line or that line produced no tokens.
    ''' </summary>
    Private ReadOnly Property PreviousLogicalLine() As LogicalLine
        Get
            If IsNothing(PreviousLine) Then
                Return Nothing
            End If
            If PreviousLine.Tokens.ContentsCount = 0 Then
                Return Nothing
            End If
            Return PreviousLine.Tokens.LastToken.LogicalLine
        End Get
    End Property

    ''' <summary>
    ''' This field is shared by every PhysicalLine, so it survives between Parse calls. An attribute
    ''' opened by '&lt;' on one line stays open on the following lines until a '&gt;' closes it. Its
    ''' value is passed into every token created.
    ''' </summary>
    Private Shared inAttribute As Boolean = False

    ''' <summary>
    ''' A '&lt;' may open an attribute only at the start of a logical line or right after a comma,
    ''' '(', As or a closing '&gt;'. For 'If a &lt; b' the last token is a, so '&lt;' is treated as
    ''' an operator character.
    ''' </summary>
    Private Function CanNextTokenBeAttributeStart(ByVal l As LogicalLine) As Boolean
        If l.Tokens.ContentsCount = 0 Then
            Return True
        End If

        Dim lastToken As Token = l.LastToken

        If lastToken.IsCommaToken OrElse lastToken.IsLeftParenToken OrElse _
          lastToken.IsAsToken OrElse lastToken.IsAttributeEndToken Then
            Return True
        End If

        Return False

    End Function

#End Region

#Region "Parse"

    ''' <summary>
    ''' Ordinary characters accumulate in dateString and are flushed as a token when a delimiter is
    ''' reached. A delimiter then does one of three things: emits its own token, merges into a
    ''' compound operator, or changes state (string, attribute, continuation or statement split).
    ''' runningstring is local to this method, so a string literal never carries over to the next
    ''' line.
    ''' </summary>
    Public Sub Parse(Optional ByVal raiseErrorEvents As Boolean = True)
        Dim c As Char
        Dim l As String = StripWhitespace(Text)

        Dim cs As Char() = l.ToCharArray

        ' UBound returns -1 for an empty array, which selects the blank-line branch below.
        Dim maxpos As Integer = UBound(cs)

        ' dateString buffers the token being built, whatever its kind. runningstring is True
        ' between the quotes of a string literal.
        Dim runningstring As Boolean = False, dateString As String = ""

        Dim lastTokenStartPos As Integer = 0

        Dim x As Integer

        Dim logicalLine As LogicalLine

        ' Picks the logical line for the first token. The first line of the file starts a fresh
        ' one. A line following a continuation keeps appending to the previous line's open logical
        ' line. Any other line starts a new one chained after the previous line's last logical
        ' line.
        If IsNothing(PreviousLine) Then
            logicalLine = New UndefinedLine(file, Me)
        Else
            If PreviousLine.HasLineContinuation Then
                logicalLine = PreviousLogicalLine
            Else
                logicalLine = New UndefinedLine(file, PreviousLogicalLine, Me)
            End If
        End If

        ' A blank line still receives a BlankToken, so it appears in both token collections.
        If maxpos = -1 Then

            ' We are parsing a blank line
            Me.AddBlankToken(0, logicalLine, inAttribute)

        Else

            For x = 0 To maxpos
                c = cs(x)

                ' Inside a string literal every character except a quote is kept verbatim, so
                ' commas, colons, apostrophes and spaces inside strings do not split tokens.
                If runningstring AndAlso (c <> """"c) Then
                    dateString &= c
                Else
                    Select Case c
                        Case "<"c
                            ' The buffer must also be empty, so in 'a<b' the '<' joins the
                            ' buffered token.
                            If dateString.Length = 0 AndAlso CanNextTokenBeAttributeStart(logicalLine) Then
                                inAttribute = True
                                AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                                AddAttributeStartToken(x, logicalLine, inAttribute)
                                dateString = ""
                                lastTokenStartPos = x + 1
                            Else
                                dateString &= c
                            End If
                        Case ">"c
                            ' Outside an attribute, '>' is simply buffered. This lets the '=' case
                            ' form '>=', and lets '<' followed by '>' form '<>'.
                            If inAttribute Then
                                inAttribute = False
                                AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                                AddAttributeEndToken(x, logicalLine, inAttribute)
                                dateString = ""
                                lastTokenStartPos = x + 1
                            Else
                                dateString &= c
                            End If
                        Case "#"c
                            ' Looks ahead for a closing '#'. endPos only records that one was
                            ' found, and i is left pointing at it.
                            Dim endPos As Integer = -1, between As String = ""
                            Dim i As Integer

                            For i = x + 1 To maxpos
                                If cs(i) = "#"c Then
                                    endPos = x
                                    Exit For
                                Else
                                    between &= cs(i)
                                End If
                            Next

                            ' With no closing '#', or text that IsDate rejects, the '#' becomes an
                            ' ordinary buffered character. For '#1/2/2003#' the text between the
                            ' marks goes into a DateToken, and x jumps to the closing '#' so
                            ' scanning resumes after it.
                            If endPos = -1 Then
                                dateString &= c
                            Else
                                If IsDate(between) Then
                                    AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                                    AddDateToken(between, lastTokenStartPos, logicalLine, inAttribute)
                                    dateString = ""
                                    lastTokenStartPos = i + 1
                                    x = i
                                Else
                                    dateString &= c
                                End If
                            End If

                        Case """"c
                            ' On an opening quote, the text before it is flushed. Neither quote is
                            ' stored; the buffer collects only the contents.
                            If Not runningstring Then
                                runningstring = True
                                AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                                dateString = ""
                                lastTokenStartPos = x
                            Else
                                ' A quote that is the line's last character can only be the
                                ' closing one.
                                If x >= maxpos Then
                                    AddStringToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                                    dateString = ""
                                    lastTokenStartPos = x + 1
                                    runningstring = False
                                Else
                                    ' A doubled quote is an escaped quote. Both characters are
                                    ' kept and the second is skipped, so for the literal "a""b"
                                    ' the StringToken text is a""b.
                                    If cs(x + 1) = """" Then
                                        dateString &= """"""
                                        x += 1
                                    Else
                                        AddStringToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                                        dateString = ""
                                        lastTokenStartPos = x + 1
                                        runningstring = False
                                    End If
                                End If
                            End If
                        Case ","c
                            AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                            AddCommaToken(x, logicalLine, inAttribute)
                            dateString = ""
                            lastTokenStartPos = x + 1
                        ' An apostrophe starts a comment. The rest of the line after it becomes
                        ' one CommentToken and scanning stops. The buffer is cleared so the flush
                        ' after the loop adds nothing.
                        Case "'"c
                            AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                            AddCommentToken(Mid$(l, x + 2), x + 1, logicalLine, inAttribute)
                            dateString = ""
                            Exit For
                        ' REM counts as a comment keyword only at the start of a token and only
                        ' when IsRemark accepts the rest of the line. Words such as Remove, or
                        ' xRem with text before the R, stay in the buffer.
                        Case "R"c
                            If dateString.Length = 0 AndAlso IsRemark(Mid$(l, x + 1)) Then
                                AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                                ' When more than the four characters 'REM ' remain, the comment
                                ' text starts after them. For 'REM hi' at x = 0, maxpos is 5,
                                ' which exceeds 3, so the text is 'hi'. A bare REM gives an empty
                                ' comment.
                                If maxpos > x + 3 Then
                                    AddCommentToken(Mid$(l, x + 5), x + 1, logicalLine, inAttribute)
                                Else
                                    AddCommentToken("", x, logicalLine, inAttribute)
                                End If
                                dateString = ""
                                Exit For
                            Else
                                dateString &= c
                            End If
                        ' A lower-case r gets the same handling. IsRemark compares
                        ' case-insensitively, so Rem and rem are both recognised.
                        Case "r"c
                            If dateString.Length = 0 AndAlso IsRemark(Mid$(l, x + 1)) Then
                                AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                                If maxpos > x + 3 Then
                                    AddCommentToken(Mid$(l, x + 5), x + 1, logicalLine, inAttribute)
                                Else
                                    AddCommentToken("", x, logicalLine, inAttribute)
                                End If
                                dateString = ""
                                Exit For
                            Else
                                dateString &= c
                            End If
                        Case "+"c
                            ' Keeps '+' inside an exponent. For '1E+5', the buffer '1E' ends in E,
                            ' '1' is numeric and the next character '5' is numeric, so the buffer
                            ' becomes '1E+' and the number stays one token.
                            If (dateString.Length > 1) AndAlso Right$(dateString, 1).ToUpper = "E" AndAlso IsNumeric(Left$(dateString, dateString.Length - 1)) AndAlso (x < maxpos) AndAlso IsNumeric(cs(x + 1)) Then
                                dateString &= c
                            Else
                                ' Otherwise '+' becomes its own token. If the next character is
                                ' '=', the '+' is left in the buffer for the '=' case to form
                                ' '+='. A '+' at the very end of the line is flushed after the
                                ' loop.
                                AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                                dateString = c
                                lastTokenStartPos = x
                                If x < maxpos Then
                                    If cs(x + 1) <> "="c Then
                                        AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                                        dateString = ""
                                        lastTokenStartPos = x + 1
                                    End If
                                End If
                            End If
                        ' '-', '*' and '/' follow the '+' rule without the exponent test. Each is
                        ' emitted alone, or kept in the buffer to form '-=', '*=' or '/='.
                        Case "-"c
                            AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                            dateString = c
                            lastTokenStartPos = x
                            If x < maxpos Then
                                If cs(x + 1) <> "="c Then
                                    AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                                    dateString = ""
                                    lastTokenStartPos = x + 1
                                End If
                            End If
                        Case "*"c
                            AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                            dateString = c
                            lastTokenStartPos = x
                            If x < maxpos Then
                                If cs(x + 1) <> "="c Then
                                    AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                                    dateString = ""
                                    lastTokenStartPos = x + 1
                                End If
                            End If
                        Case "/"c
                            AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                            dateString = c
                            lastTokenStartPos = x
                            If x < maxpos Then
                                If cs(x + 1) <> "="c Then
                                    AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                                    dateString = ""
                                    lastTokenStartPos = x + 1
                                End If
                            End If
                        Case "&"c
                                ' An '&' directly after a character other than a space, quote or
                                ' ')' stays in the current token, so 'n&' is one token.
                                If (x > 0) AndAlso (cs(x - 1) <> " "c) AndAlso (cs(x - 1) <> """"c) AndAlso (cs(x - 1) <> ")"c) Then
                                    dateString &= c
                                Else
                                    AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                                    ' After a space, quote or ')', or at the start of the line, an
                                    ' '&' followed by O, H or '=' starts a new token such as
                                    ' '&H1F' or '&='. Any other '&' here becomes a concatenation
                                    ' token.
                                    If x < maxpos Then
                                        If (cs(x + 1) = "O"c) OrElse (cs(x + 1) = "H"c) OrElse (cs(x + 1) = "="c) Then
                                            dateString = c
                                            lastTokenStartPos = x
                                        Else
                                            AddConcatenationToken(x, logicalLine, inAttribute)
                                            dateString = ""
                                            lastTokenStartPos = x + 1
                                        End If
                                    Else
                                        AddConcatenationToken(x, logicalLine, inAttribute)
                                        dateString = ""
                                    End If
                                End If
                        Case "="c
                            ' When the buffer holds exactly one operator character, '=' completes
                            ' it into a compound token. Otherwise the buffer is flushed and '=' is
                            ' emitted alone. In 'a <= b', the '<' was buffered because the last
                            ' token a blocks the attribute case, so it becomes '<='.
                            If (dateString <> "&") AndAlso (dateString <> "+") AndAlso (dateString <> "-") AndAlso (dateString <> "*") AndAlso (dateString <> "/") AndAlso (dateString <> "<") AndAlso (dateString <> ">") Then
                                AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                                dateString = c
                                AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                                dateString = ""
                                lastTokenStartPos = x + 1
                            Else
                                dateString &= c
                                AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                                dateString = ""
                                lastTokenStartPos = x + 1
                            End If
                        ' Parentheses and braces end the buffered token and get structural tokens
                        ' built directly, without classification.
                        Case "("c
                            AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                            AddLeftParenToken(x, logicalLine, inAttribute)
                            dateString = ""
                            lastTokenStartPos = x + 1
                        Case ")"c
                            AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                            AddRightParenToken(x, logicalLine, inAttribute)
                            dateString = ""
                            lastTokenStartPos = x + 1
                        Case "{"c
                            AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                            AddArrayStartToken(x, logicalLine, inAttribute)
                            dateString = ""
                            lastTokenStartPos = x + 1
                        Case "}"c
                            AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                            AddArrayEndToken(x, logicalLine, inAttribute)
                            dateString = ""
                            lastTokenStartPos = x + 1
                        ' '_' is a continuation only when it stands apart: preceded by a space or
                        ' tab and followed by a space, tab, quote or the end of the line.
                        ' Otherwise it belongs to an identifier such as my_var. A continuation
                        ' emits no token; it only sets HasLineContinuation, and scanning goes on.
                        Case "_"c
                            If x > 0 Then
                                If (cs(x - 1) = " "c) OrElse (cs(x - 1) = vbTab) Then
                                    If x < maxpos Then
                                        If (cs(x + 1) = " "c) OrElse (cs(x + 1) = vbTab) OrElse (cs(x + 1) = """"c) Then
                                            AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                                            HasLineContinuation = True
                                            dateString = ""
                                            lastTokenStartPos = x + 1
                                        Else
                                            dateString &= c
                                        End If
                                    Else
                                        AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                                        HasLineContinuation = True
                                        dateString = ""
                                        lastTokenStartPos = x + 1
                                    End If
                                Else
                                    dateString &= c
                                End If
                            Else
                                ' At position 0, only a following space or tab, or the end of the
                                ' line, makes '_' a continuation.
                                If x < maxpos Then
                                    If (cs(x + 1) = " "c) OrElse (cs(x + 1) = vbTab) Then
                                        AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                                        HasLineContinuation = True
                                        dateString = ""
                                        lastTokenStartPos = x + 1
                                    Else
                                        dateString &= c
                                    End If
                                Else
                                    AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                                    HasLineContinuation = True
                                    dateString = ""
                                    lastTokenStartPos = x + 1
                                End If
                            End If
                        Case ":"c
                            ' ':=' marks a named argument. The buffered name goes into
                            ' argumentName for the next token added, and the '=' is skipped.
                            ' Inside an attribute, the name and ':=' are also emitted as tokens
                            ' first. For 'F(count:=3)' the tokens are F, (, 3 and ), with 3
                            ' carrying ArgumentName count.
                            If (x <> maxpos) AndAlso cs(x + 1) = "="c Then
                                If inAttribute Then
                                    AddAttributeParameterNameToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                                    AddColonEqualsToken(x, logicalLine, inAttribute)
                                End If
                                Me.argumentName = dateString
                                dateString = ""
                                x += 1
                                lastTokenStartPos = x + 1

                            ElseIf Not runningstring AndAlso inAttribute Then
                                dateString &= c

                                AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)

                                dateString = ""
                                lastTokenStartPos = x + 1

                            ElseIf x > 0 Then
                                ' A colon after whitespace separates statements. The current
                                ' logical line is finished, and a new UndefinedLine, chained after
                                ' the finished line, receives the tokens that follow on this
                                ' physical line.
                                If (cs(x - 1) = " "c) OrElse (cs(x - 1) = vbTab) Then
                                    AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                                    Dim f As LogicalLine = FinishLogicalLine(logicalLine, raiseErrorEvents)
                                    dateString = ""
                                    lastTokenStartPos = x + 1
                                    logicalLine = New UndefinedLine(File, f, Me)
                                Else
                                    ' A colon attached to a word, as in 'a:b', splits the
                                    ' statement only when code follows it. If nothing or only a
                                    ' comment follows, as in 'Start: ' note', the colon stays in
                                    ' the buffered token and the logical line continues.
                                    Dim nextTokenAsUpper As String

                                    Try
                                        nextTokenAsUpper = Mid$(l, x + 2).Trim.ToUpper
                                    Catch
                                        ' Falls back to an empty string if taking the rest of the
                                        ' line throws.
                                        nextTokenAsUpper = ""
                                    End Try

                                    If nextTokenAsUpper.Length > 0 AndAlso Not nextTokenAsUpper Like "'*" AndAlso Not nextTokenAsUpper Like "REM*" Then
                                        dateString &= c
                                        AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                                        Dim f2 As LogicalLine = FinishLogicalLine(logicalLine, raiseErrorEvents)
                                        dateString = ""
                                        lastTokenStartPos = x + 1
                                        logicalLine = New UndefinedLine(File, f2, Me)
                                    Else
                                        dateString &= c
                                    End If
                                End If
                            Else
                                ' A colon in the first column also finishes the current logical
                                ' line and opens a new one.
                                AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                                Dim f3 As LogicalLine = FinishLogicalLine(logicalLine, raiseErrorEvents)
                                dateString = ""
                                lastTokenStartPos = x + 1
                                logicalLine = New UndefinedLine(File, f3, Me)
                            End If
                        Case vbTab
                            AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                            dateString = ""
                            lastTokenStartPos = x + 1
                        ' Spaces and tabs only separate tokens; they produce no token of their
                        ' own.
                        Case " "c
                            AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)
                            dateString = ""
                            lastTokenStartPos = x + 1
                        Case Else
                            dateString &= c
                    End Select
                End If
            Next

            ' Flushes whatever is still buffered when the line ends, such as a final identifier or
            ' a trailing operator.
            AddToken(dateString, lastTokenStartPos, logicalLine, inAttribute)

        End If

        ' The logical line is finished only if it is still exactly an UndefinedLine and this line
        ' does not continue. When the line continues, the logical line stays open, and the next
        ' physical line picks it up through PreviousLogicalLine.
        If logicalLine.GetType() Is GetType(UndefinedLine) AndAlso Not HasLineContinuation Then
            FinishLogicalLine(logicalLine, raiseErrorEvents)
        End If

    End Sub

    ''' <summary>
    ''' Calls Item on the UndefinedLine to get the LogicalLine that is recorded. It then points that
    ''' line's token collection back at it and appends it to its parent's LogicalLines, or to the
    ''' file's when it has no parent. The returned line becomes the predecessor of the next
    ''' UndefinedLine on this physical line.
    ''' </summary>
    Private Function FinishLogicalLine(ByVal l As LogicalLine, Optional ByVal raiseErrorEvents As Boolean = True) As LogicalLine
        Dim logicalLine As UndefinedLine = CType(l, UndefinedLine)

        Dim undef As LogicalLine = CType(logicalLine, UndefinedLine) _
                                                 .Item(raiseErrorEvents)

        undef.Tokens.Line = undef

        If IsNothing(undef.Parent) Then
            undef.File.LogicalLines.Add(undef)
        Else
            undef.Parent.LogicalLines.Add(undef)
        End If

        Return undef
    End Function

    ''' <summary>
    ''' Tests, case-insensitively, for REM as a whole word at the start of s: either exactly REM, or
    ''' REM followed by a space or tab. REMARK and RE both give False.
    ''' </summary>
    Private Function IsRemark(ByVal s As String) As Boolean
        Dim uCaseS As String = UCase(s)

        If s.Length < 3 Then
            Return False
        End If

        If s.Length = 3 Then
            If uCaseS = "REM" Then
                Return True
            Else
                Return False
            End If
        End If

        If Left$(uCaseS, 3) = "REM" Then
            If Mid$(uCaseS, 4, 1) = " " OrElse Mid(uCaseS, 4, 1) = vbTab Then
                Return True
            End If
        End If

        Return False
    End Function

#End Region

#Region "Handle Tokens"

    ''' <summary>
    ''' Gives the pending ':=' name to exactly one token and then clears it, so later tokens do not
    ''' receive it.
    ''' </summary>
    Private Sub StoreArgumentName(ByVal t As Token)
        If argumentName = "" Then
            Return
        End If

        t.ArgumentName = argumentName
        argumentName = ""
    End Sub

    ''' <summary>
    ''' Each token goes into both this physical line's collection and its logical line's collection.
    ''' The LogicalLines property depends on this to group this line's tokens.
    ''' </summary>
    Private Sub AddTokenToCollection(ByVal t As Token, ByVal logicalLine As LogicalLine)
        StoreArgumentName(t)

        Tokens.Add(t)

        logicalLine.Tokens.Add(t)
    End Sub

    ''' <summary>
    ''' Flushes buffered text. Empty text is ignored, so callers can flush before every delimiter.
    ''' The text is wrapped in an UndefinedToken at the logical line's next index, ClassifyToken
    ''' picks the concrete token, and a Nothing result is dropped.
    ''' </summary>
    Private Sub AddToken(ByVal token As String, ByVal pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
        If token.Length = 0 Then
            Return
        End If

        If IsNothing(logicalLine) Then
            Return
        End If

        Dim t As UndefinedToken = New UndefinedToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, token, isInAttribute)
        Dim tok As Token = t.ClassifyToken

        If IsNothing(tok) Then
            Return
        End If

        AddTokenToCollection(tok, logicalLine)
    End Sub

    ''' <summary>
    ''' The contents arrive without the enclosing quotes, with doubled quotes still doubled, and
    ''' skip classification.
    ''' </summary>
    Private Sub AddStringToken(ByVal token As String, ByVal pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
        Dim t As StringToken = New StringToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, token, isInAttribute)
        AddTokenToCollection(t, logicalLine)
    End Sub

    Private Sub AddAttributeToken(ByVal token As String, ByVal pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
        Dim t As AttributeToken = New AttributeToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, token, isInAttribute)
        AddTokenToCollection(t, logicalLine)
    End Sub

    Private Sub AddArrayEndToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
        Dim t As ArrayEndToken = New ArrayEndToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, isInAttribute)
        AddTokenToCollection(t, logicalLine)
    End Sub

    Private Sub AddArrayStartToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
        Dim t As ArrayStartToken = New ArrayStartToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, isInAttribute)
        AddTokenToCollection(t, logicalLine)
    End Sub

    Private Sub AddAttributeEndToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
        Dim t As AttributeEndToken = New AttributeEndToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, isInAttribute)
        AddTokenToCollection(t, logicalLine)
    End Sub

    ''' <summary>
    ''' Turns the name before ':=' inside an attribute directly into an identifier reference token.
    ''' </summary>
    Private Sub AddAttributeParameterNameToken(ByVal token As String, ByVal pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
        Dim t As IdentifierReferenceToken = New IdentifierReferenceToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, token, isInAttribute)
        AddTokenToCollection(t, logicalLine)
    End Sub

    Private Sub AddAttributeStartToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
        Dim t As AttributeStartToken = New AttributeStartToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, isInAttribute)
        AddTokenToCollection(t, logicalLine)
    End Sub

    Private Sub AddConcatenationToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
        Dim t As ConcatenationToken = New ConcatenationToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, isInAttribute)
        AddTokenToCollection(t, logicalLine)
    End Sub

    Private Sub AddDateToken(ByVal token As String, ByVal pos As Integer, ByVal logicalLine As LogicalLine, ByVal InAttribute As Boolean)
        Dim t As DateToken = New DateToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, token, InAttribute)
        AddTokenToCollection(t, logicalLine)
    End Sub

    ''' <summary>
    ''' Any exception raised while creating or storing the blank token is caught and discarded.
    ''' </summary>
    Private Sub AddBlankToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
        Try
            If logicalLine Is Nothing Then
                Return
            End If
            Dim t As BlankToken = New BlankToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, isInAttribute)
            AddTokenToCollection(t, logicalLine)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub AddCommaToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
        If logicalLine Is Nothing Then
            Return
        End If
        Dim t As CommaToken = New CommaToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, isInAttribute)
        AddTokenToCollection(t, logicalLine)
    End Sub

    Private Sub AddCommentToken(ByVal token As String, ByVal pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
        If logicalLine Is Nothing Then
            Return
        End If

        Dim t As CommentToken = New CommentToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, token, isInAttribute)
        AddTokenToCollection(t, logicalLine)
    End Sub

    Private Sub AddColonEqualsToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal inAttribute As Boolean)
        If logicalLine Is Nothing Then
            Return
        End If
        Dim t As ColonEqualsToken = New ColonEqualsToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, inAttribute)
        AddTokenToCollection(t, logicalLine)
    End Sub

    Private Sub AddLeftParenToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal inAttribute As Boolean)
        If logicalLine Is Nothing Then
            Return
        End If
        Dim t As LeftParenToken = New LeftParenToken(logicalLine.Tokens, _
         logicalLine.Tokens.ContentsCount, inAttribute)
        AddTokenToCollection(t, logicalLine)
    End Sub

    Private Sub AddRightParenToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
        If logicalLine Is Nothing Then
            Return
        End If
        Dim t As RightParenToken = New RightParenToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, isInAttribute)
        AddTokenToCollection(t, logicalLine)
    End Sub

    Private Sub AddLineContinuationToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
        If logicalLine Is Nothing Then
            Return
        End If
        Dim t As LineContinuationToken = New LineContinuationToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, isInAttribute)
        AddTokenToCollection(t, logicalLine)
    End Sub

    Private Sub AddLineSplitToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
        If logicalLine Is Nothing Then
            Return
        End If
        Dim t As LineSplitToken = New LineSplitToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, isInAttribute)
        AddTokenToCollection(t, logicalLine)
    End Sub


#End Region

#Region "Logical Lines"

    ''' <summary>
    ''' Lists, in order, the logical lines this physical line contributes tokens to. A token's
    ''' LogicalLine is added only when it differs from the previous token's, so 'a = 1 : b = 2'
    ''' yields two entries. If reading the tokens throws, the lines gathered so far are returned.
    ''' </summary>
    ReadOnly Property LogicalLines() As LogicalLineCollection
        Get
            Dim lines As LogicalLineCollection = _
             New LogicalLineCollection

            Try

                Dim previousLine As LogicalLine = Nothing

                Dim t As Token

                For Each t In Tokens.Contents
                    If previousLine Is t.LogicalLine Then
                        Continue For
                    End If

                    previousLine = t.LogicalLine
                    lines.Add(previousLine)
                Next

                Return lines

            Catch ex As Exception
                Return lines
            End Try
        End Get
    End Property

#End Region

End Class
