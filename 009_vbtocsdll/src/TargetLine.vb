''' <summary>
''' Represents one line of generated output text, tied to the LogicalLine it came from and chained
''' to its neighbours through NextTargetLine and PreviousTargetLine. Assigning Text also recomputes
''' FirstWord, the uppercased first token, and almost every Is... test compares that token with a
''' fixed keyword or symbol. The structural methods walk the links and count "{" and "}" to find
''' matching blocks, the enclosing routine line, or the switch that owns a case. They then rewrite
''' case/default sections into if/else form by editing Text or relinking neighbours. Text and the
''' links must be set before any of these tests or walks run.
''' </summary>
Public NotInheritable Class TargetLine
    Inherits VBConverterObject
    ''' <summary>
    ''' Source line for this output line. Project, IsRoutineLine, IsInterfaceLine and
    ''' FindEndOfFunction read through it, and each of them treats Nothing as "no".
    ''' </summary>
    Private m_LogicalLine As LogicalLine
    Private m_Text As String
    Private m_Fixes As CompilerErrorFixCollection
    Private m_NextTargetLine As TargetLine
    Private m_PreviousTargetLine As TargetLine
    ''' <summary>
    ''' Only filled on routine lines: MakeTempVarName reserves names in the table of the routine
    ''' line that contains the calling line.
    ''' </summary>
    Private m_TempVarNames As Hashtable
    Private m_FirstWord As String
    ''' <summary>
    ''' Shared cache from full, untrimmed line text to its uppercased first word. All instances use
    ''' it, and nothing in this class removes entries.
    ''' </summary>
    Public Shared FirstWords As New Hashtable
    Private m_UsedLines As Hashtable
    Private m_AvailableLines As Hashtable
    Private m_LineNumber As Integer
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal text As String, ByVal l As LogicalLine)
        ' Text is assigned before LogicalLine, so FirstWord is already computed when the object is
        ' linked to its source line.
        Me.New()
        Me.Text = text
        Me.LogicalLine = l
    End Sub
    Public Property LineNumber() As Integer
        Get
            Return m_LineNumber
        End Get
        Set(ByVal Value As Integer)
            m_LineNumber = Value
        End Set
    End Property
    Public Property UsedLines() As Hashtable
        Get
            ' Created on first read so callers can add entries without a null check; the other
            ' table and collection properties follow the same pattern.
            If IsNothing(m_UsedLines) Then
                m_UsedLines = New Hashtable
            End If
            Return m_UsedLines
        End Get

        Set(ByVal Value As Hashtable)
            m_UsedLines = Value
        End Set
    End Property
    Public Property AvailableLines() As Hashtable
        Get
            If IsNothing(m_AvailableLines) Then
                m_AvailableLines = New Hashtable
            End If
            Return m_AvailableLines
        End Get

        Set(ByVal Value As Hashtable)
            m_AvailableLines = Value
        End Set
    End Property

    Public Property TempVarNames() As Hashtable
        Get
            If IsNothing(m_TempVarNames) Then
                m_TempVarNames = New Hashtable
            End If
            Return m_TempVarNames
        End Get
        Set(ByVal Value As Hashtable)
            m_TempVarNames = Value
        End Set
    End Property

    Public Property NextTargetLine() As TargetLine
        Get
            Return m_NextTargetLine
        End Get
        Set(ByVal Value As TargetLine)
            m_NextTargetLine = Value
        End Set

    End Property

    Public Property PreviousTargetLine() As TargetLine
        Get
            Return m_PreviousTargetLine
        End Get
        Set(ByVal Value As TargetLine)
            m_PreviousTargetLine = Value
        End Set

    End Property


    Public Property Fixes() As CompilerErrorFixCollection
        Get
            If IsNothing(m_Fixes) Then
                m_Fixes = New CompilerErrorFixCollection
            End If
            Return m_Fixes
        End Get

        Set(ByVal Value As CompilerErrorFixCollection)
            m_Fixes = Value
        End Set

    End Property

    Public Property LogicalLine() As LogicalLine
        Get
            Return m_LogicalLine
        End Get
        Set(ByVal Value As LogicalLine)
            m_LogicalLine = Value
        End Set
    End Property

    Public Property Text() As String
        Get
            Return m_Text
        End Get
        Set(ByVal Value As String)
            m_Text = Value
            ' Keeps FirstWord in step with the text. A value written directly to FirstWord lasts
            ' only until the next Text assignment.
            Me.FirstWord = Me.FirstWordToUpper()
        End Set
    End Property
    Public Property FirstWord() As String
        Get
            Return m_FirstWord
        End Get
        Set(ByVal Value As String)
            m_FirstWord = Value
        End Set
    End Property


    ''' <summary>
    ''' Returns the first whitespace-separated token in upper case and records it in FirstWords.
    ''' Example: "\tcase 3:" becomes " case 3:", is trimmed to "case 3:", splits to "case", and
    ''' yields "CASE".
    ''' </summary>
    Private Function FirstWordToUpper() As String
        Dim w As String
        w = Me.Text
        ' A cache hit skips the splitting. Because the key is the raw text, "case 1:" and "  case
        ' 1:" are cached as separate entries.
        If FirstWords.ContainsKey(m_Text) Then
            Return FirstWords.Item(m_Text).ToString
        End If
        If w = "" Then
            FirstWords.Add(m_Text, "")
            Return ""
        End If

        ' Tabs and CRLF pairs become spaces so they act as separators. A lone CR or LF is left in
        ' place and stays part of the token.
        w = Replace(w, vbTab, " ")
        w = Replace(w, vbCrLf, " ")
        If IsNothing(w) Then
            FirstWords.Add(m_Text, "")
            Return ""
        End If
        w = Trim(w)
        Dim words() As String
        words = Split(w, " ")
        If UBound(words) >= 0 Then
            Dim ret As String
            ret = Trim(words(0)).ToUpper
            FirstWords.Add(m_Text, ret)
            Return ret
        End If
        FirstWords.Add(m_Text, "")
        Return ""

    End Function
    ''' <summary>
    ''' Returns the second space-separated token, in its original case and without caching. Split
    ''' keeps empty entries, so "case  3" (two spaces) splits to {"case", "", "3"} and returns "".
    ''' </summary>
    Public Function SecondWord() As String
        Try

            Dim w As String
            w = Me.Text
            w = Replace(w, vbTab, " ")
            w = Replace(w, vbCrLf, " ")
            If IsNothing(w) Then
                Return ""
            End If
            w = Trim(w)
            Dim words() As String
            words = Split(w, " ")
            If UBound(words) >= 1 Then
                Return Trim(words(1))
            End If
            Return ""
        Catch ex As Exception
            HandleException(Me.Project, ex)
            Return ""
        End Try
    End Function

    Public Function Project() As VBProjectFile
        ' Without a LogicalLine there is no project, and HandleException then receives Nothing.
        If Not IsNothing(Me.LogicalLine) Then
            Return Me.LogicalLine.Project
        End If
        Return Nothing
    End Function


    Public Function IsCaseStatement() As Boolean
        Try


            If Me.FirstWord = "CASE" Then
                Return True
            End If
            Return False

        Catch ex As Exception
            HandleException(Me.Project, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A line ends a case section when nothing follows it or when the next line is a case or
    ''' default label. A line starting with "{" never counts, so a case body that opens a brace is
    ''' not cut short.
    ''' </summary>
    Public Function IsCaseEndingStatement() As Boolean
        ' Return true if the next statement after this line is a new case statement or 
        ' "default" value or "}" sign
        If Me.IsStartingBracket Then
            Return False
        End If
        Dim nextLine As TargetLine
        nextLine = Me.NextTargetLine
        If IsNothing(nextLine) Then
            Return True
        End If
        If nextLine.IsCaseStatement Then
            Return True
        End If
        If nextLine.IsDefaultStatement Then
            Return True
        End If

        Return False
    End Function
    Public Function EndsWithStartingBracket() As Boolean
        Dim t As String
        ' Only the last non-blank character is checked, so "if (x) {" counts but "{ // note" does
        ' not.
        t = Trim(Me.Text)
        If t.Length = 0 Then
            Return False
        End If
        If Right(t, 1) = "{" Then
            Return True
        End If
        Return False
    End Function

    Public Function IsEndSelectStatement() As Boolean
        Try
            If IsNothing(Me.LogicalLine) Then
                Return False
            End If
            If Me.LogicalLine.IsEndSelectLine Then
                Return True
            End If
            Return False
        Catch ex As Exception
            HandleException(Me.Project, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A label is a first word ending in ":" other than DEFAULT:. Example: "retry:" gives true, and
    ''' "//see:" gives false because it is a comment line.
    ''' </summary>
    Public Function IsLabelStatement() As Boolean
        Try
            Dim f As String
            f = Me.FirstWord
            Select Case f
                Case "DEFAULT:"
                    Return False
                Case ""
                    Return False
                Case Else
                    If Right(f, 1) = ":" Then
                        ' the question is whether this may be part of a label
                        ' of a "?" clause or somesuch
                        ' default label ends with comment
                        ' we need to exclude those
                        If Me.IsCommentStatement = False Then
                            Return True
                        End If
                    End If
            End Select
            Return False
        Catch ex As Exception
            HandleException(Me.Project, ex)
            Return False
        End Try
    End Function


    Public Function IsCommentStatement() As Boolean
        Try
            If Me.FirstWord Like "//*" Then
                Return True
            End If
            Return False

        Catch ex As Exception
            HandleException(Me.Project, ex)
            Return False
        End Try
    End Function

    Public Function IsCatchStatement() As Boolean
        Try

            If Me.FirstWord = "CATCH" Then
                Return True
            End If
            Return False


        Catch ex As Exception
            HandleException(Me.Project, ex)
            Return False
        End Try
    End Function

    Public Function IsSwitchStatement() As Boolean
        Try

            If Me.FirstWord = "SWITCH" Then
                Return True
            End If
            Return False

        Catch ex As Exception
            HandleException(Me.Project, ex)
            Return False
        End Try
    End Function

    Public Function IsReturnStatement() As Boolean
        Try

            If Me.FirstWord = "RETURN" Then
                Return True
            End If
            Return False

        Catch ex As Exception
            HandleException(Me.Project, ex)
            Return False
        End Try
    End Function

    Public Function IsDefaultStatement() As Boolean
        Try
            ' Only the exact token DEFAULT: matches. "default :" has first word DEFAULT and is
            ' therefore not recognised.
            If Me.FirstWord = "DEFAULT:" Then
                Return True
            End If
            Return False

        Catch ex As Exception
            HandleException(Me.Project, ex)
            Return False
        End Try
    End Function

    Public Function IsUsingStatement() As Boolean
        Try
            If Me.FirstWord = "USING" Then
                Return True
            End If
            Return False

        Catch ex As Exception
            HandleException(Me.Project, ex)
            Return False
        End Try
    End Function

    Public Function IsIfStatement() As Boolean
        Try

            If Me.FirstWord = "IF" Then
                Return True
            End If
            Return False

        Catch ex As Exception
            HandleException(Me.Project, ex)
            Return False
        End Try
    End Function

    Public Function IsElseStatement() As Boolean
        Try


            If Me.FirstWord = "ELSE" Then
                Return True
            End If
            Return False

        Catch ex As Exception
            HandleException(Me.Project, ex)
            Return False
        End Try
    End Function

    Public Function IsStartingBracket() As Boolean
        Try

            ' The brace must be its own token: "{ x" matches, but "{x" has first word "{X" and
            ' does not.
            If Me.FirstWord = "{" Then
                Return True
            End If
            Return False
        Catch ex As Exception
            HandleException(Me.Project, ex)
            Return False
        End Try
    End Function

    Public Function IsEndingBracket() As Boolean
        Try
            If Me.FirstWord = "}" Then
                Return True
            End If
            Return False
        Catch ex As Exception
            HandleException(Me.Project, ex)
            Return False
        End Try
    End Function

    Public Function IsConditionalCompilationStatement() As Boolean
        Dim w As String
        w = Me.FirstWord
        If w.Length = 0 Then
            Return False
        End If
        ' Any first word beginning with "#" matches, whatever directive follows it.
        If Left(w, 1) = "#" Then
            Return True
        End If
        Return False
    End Function


    ''' <summary>
    ''' Passes everything after the first "(" to ExpressionStartingAt. With no "(", InStr gives 0
    ''' and the whole text is passed.
    ''' </summary>
    Private Function SwitchExpression() As String
        ' start either after "switch" or after the starting bracket
        Try

            Dim p As Integer
            p = InStr(Me.Text, "(")
            Return ExpressionStartingAt(Mid(Me.Text, p + 1))
        Catch ex As Exception
            HandleException(Me.Project, ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Extracts the text between a lowercase "case" and the first ":". Example: "case 3:" gives
    ''' p1=1 and p2=7, so Mid(text, 5, 2) returns " 3", which trims to "3". A missing ":" makes the
    ''' length negative; Mid then throws, the handler runs, and "" is returned.
    ''' </summary>
    Private Function CaseExpression() As String
        Try

            Dim p1 As Integer, p2 As Integer
            p1 = InStr(Me.Text, "case")
            p2 = InStr(Me.Text, ":")
            Dim t As String
            t = Mid(Me.Text, p1 + 4, p2 - p1 - 4)
            Return Trim(t)
        Catch ex As Exception
            HandleException(Me.Project, ex)
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Prefixes "//" to the catch line and to every following line up to and including the "}" that
    ''' closes its first "{". Returns False when the line is not a catch, or when the list ends
    ''' before the matching brace.
    ''' </summary>
    Public Function CommentOutCatchBlock() As Boolean
        If Me.IsCatchStatement = False Then
            Return False
        End If

        Dim bracketDepth As Integer
        bracketDepth = 0
        ' first off, comment out catch line
        Me.CommentOutLine()

        Dim dL As TargetLine
        dL = Me.NextTargetLine
        Do
            ' Each line is classified before it is commented out, because commenting changes its
            ' FirstWord and would hide the brace.
            If dL.IsStartingBracket Then
                bracketDepth += 1
            End If
            If dL.IsEndingBracket Then
                bracketDepth -= 1
                If bracketDepth = 0 Then
                    dL.CommentOutLine()
                    Return True
                End If
            End If
            dL.CommentOutLine()
            dL = dL.NextTargetLine
            ' Running off the end of the list breaks into the debugger and reports failure. Lines
            ' already prefixed keep their "//".
            If dL Is Nothing Then
                System.Diagnostics.Debugger.Break()
                Return False
            End If
        Loop

    End Function
    ''' <summary>
    ''' Walks backwards to the nearest earlier switch line without tracking nesting, so a case
    ''' inside a nested switch finds the innermost preceding switch.
    ''' </summary>
    Private Function FindPrevSwitchStatement() As TargetLine
        Try
            Dim pL As TargetLine
            pL = Me.PreviousTargetLine
            Do While pL.IsSwitchStatement = False
                pL = pL.PreviousTargetLine
                If IsNothing(pL) Then
                    Return Nothing
                End If
            Loop
            Return pL
        Catch ex As Exception
            HandleException(Me.Project, ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Collects the lines after this label up to, but not including, the next case or default label
    ''' at the same depth, or the "}" that closes the switch (depth -1). Example: "case 1:", "x=1;",
    ''' "break;", "case 2:" returns ["x=1;", "break;"]. Braces and labels inside nested blocks are
    ''' included.
    ''' </summary>
    Public Function FindCaseBlock() As ArrayList
        Dim a As New ArrayList
        Try
            Dim csL As TargetLine
            csL = Me.NextTargetLine
            Dim depth As Integer
            depth = 0
            Do While Not IsNothing(csL)
                If csL.IsStartingBracket Then
                    depth += 1
                End If
                If csL.IsEndingBracket Then
                    depth -= 1
                    ' index Switch block:
                    ' until we reach a }, while inside nested brackets,
                    ' that terminates one level higher
                    If depth = -1 Then
                        Exit Do
                    End If
                End If
                ' new Nested case block
                If (csL.IsCaseStatement AndAlso depth = 0) OrElse (csL.IsDefaultStatement AndAlso depth = 0) Then
                    Exit Do
                End If
                a.Add(csL)
                csL = csL.NextTargetLine
            Loop
            Return a
        Catch ex As Exception
            HandleException(Me.Project, ex)
            Return a
        End Try
    End Function

    ''' <summary>
    ''' Uses the same depth rules as FindCaseBlock, starting after the default label.
    ''' </summary>
    Public Function FindDefaultBlock() As ArrayList
        Dim a As New ArrayList
        Try
            Dim csL As TargetLine
            csL = Me.NextTargetLine
            Dim depth As Integer
            depth = 0
            Do While Not IsNothing(csL)
                If csL.IsStartingBracket Then
                    depth += 1
                End If
                If csL.IsEndingBracket Then
                    depth -= 1
                    ' index Switch block:
                    ' until we reach a }, while inside nested brackets,
                    ' that terminates one level higher
                    If depth = -1 Then
                        Exit Do
                    End If
                End If
                ' new Nested case block
                If (csL.IsCaseStatement AndAlso depth = 0) OrElse (csL.IsDefaultStatement AndAlso depth = 0) Then
                    Exit Do
                End If
                a.Add(csL)
                csL = csL.NextTargetLine
            Loop
            Return a
        Catch ex As Exception
            HandleException(Me.Project, ex)
            Return a
        End Try
    End Function


    ''' <summary>
    ''' Returns the first default label at depth 0 after this line, or the "}" closing the switch if
    ''' no default comes first. Returns Nothing only if the list ends.
    ''' </summary>
    Private Function FindDefaultStatement() As TargetLine
        Dim csL As TargetLine
        csL = Me.NextTargetLine
        Dim depth As Integer
        depth = 0
        Do While Not IsNothing(csL)
            If csL.IsStartingBracket Then
                depth += 1
            End If
            If csL.IsEndingBracket Then
                depth -= 1
                ' index Switch block:
                ' until we reach a }, while inside nested brackets,
                ' that terminates one level higher
                If depth = -1 Then
                    Return csL
                End If
            End If
            If csL.IsDefaultStatement AndAlso depth = 0 Then
                Return csL
            End If
            csL = csL.NextTargetLine
        Loop
        Return Nothing

    End Function


    ''' <summary>
    ''' Builds a new sequence made of an if line, "{", this case's block, and "}". It then cuts this
    ''' case and its block out of the list and splices the sequence in just after the default label.
    ''' When there is no default, it is placed just before the switch's closing brace, preceded by a
    ''' new "default:" line.
    ''' </summary>
    Public Sub ChangeCaseStatementToIfBlock()
        Dim pSwitchL As TargetLine
        pSwitchL = Me.FindPrevSwitchStatement
        If IsNothing(pSwitchL) Then
            Return
        End If
        Dim sw As String
        sw = MakeIfStatementFromCase(pSwitchL.SwitchExpression, Me.CaseExpression)
        Dim tLa As New TargetLine(sw, Me.LogicalLine)
        Dim tlcoll As New TargetLineCollection
        tlcoll.Add(tLa)
        tlcoll.Add(New TargetLine("{", Me.LogicalLine))

        ' add case block
        Dim b As ArrayList
        ' Requires a non-empty block, because its last element gives the splice point after the
        ' cut.
        b = Me.FindCaseBlock
        Dim cl As TargetLine
        For Each cl In b
            tlcoll.Add(cl)
        Next

        tlcoll.Add(New TargetLine("}", Me.LogicalLine))

        Dim pL As TargetLine
        pL = Me.PreviousTargetLine
        Dim nL As TargetLine
        nL = CType(b.Item(b.Count - 1), TargetLine).NextTargetLine
        ' Only the neighbours are relinked; this line keeps its own NextTargetLine, so
        ' FindDefaultStatement below still scans forward from the old position.
        pL.NextTargetLine = nL
        If Not IsNothing(nL) Then
            nL.PreviousTargetLine = pL
        End If

        Dim defaultLine As TargetLine
        defaultLine = Me.FindDefaultStatement
        If IsNothing(defaultLine) Then
            Return
        End If
        Dim tLd As TargetLine
        If defaultLine.IsEndingBracket Then
            ' do we want to throw in a {}
            ' nah
            tLd = New TargetLine("default:", Me.LogicalLine)
            tlcoll.Contents.Insert(0, tLd)
        End If
        ' Before a closing brace the sequence goes between the brace and its predecessor; after a
        ' default label it goes between the label and the label's old successor.
        If defaultLine.IsEndingBracket Then
            pL = defaultLine.PreviousTargetLine
            nL = defaultLine
        Else
            pL = defaultLine
            nL = defaultLine.NextTargetLine
        End If
        ' SetPrevNext runs first, and only then are the sequence's two ends attached to pL and nL.
        tlcoll.SetPrevNext()
        CType(tlcoll.First, TargetLine).PreviousTargetLine = pL
        pL.NextTargetLine = CType(tlcoll.First, TargetLine)
        CType(tlcoll.Last, TargetLine).NextTargetLine = nL
        nL.PreviousTargetLine = CType(tlcoll.Last, TargetLine)


    End Sub
    ''' <summary>
    ''' Rewrites this case label in place as an if (or "else if") line, inserts "{" after it, and
    ''' turns the block's final "break;" into "}". Returns the block's last line so the caller can
    ''' continue converting from there.
    ''' </summary>
    Public Function ChangeCaseStatementToIfBlockInPlace(ByVal makeElseIf As Boolean) As TargetLine
        Dim pSwitchL As TargetLine
        pSwitchL = Me.FindPrevSwitchStatement
        If IsNothing(pSwitchL) Then
            Return Nothing
        End If
        Dim sw As String
        sw = MakeIfStatementFromCase(pSwitchL.SwitchExpression, Me.CaseExpression)
        If makeElseIf Then
            sw = "else " & sw
        End If
        Me.Text = sw
        Dim caseBlock As ArrayList
        ' The block is gathered before the new "{" is linked in; otherwise that brace would raise
        ' the depth count and the scan would not stop at the next case label.
        caseBlock = Me.FindCaseBlock

        ' add case block
        Dim nextLine As TargetLine
        nextLine = New TargetLine("{", Me.LogicalLine)
        nextLine.NextTargetLine = Me.NextTargetLine
        ' Requires this line to have a successor.
        nextLine.NextTargetLine.PreviousTargetLine = nextLine
        nextLine.PreviousTargetLine = Me
        Me.NextTargetLine = nextLine
        Dim finalLine As TargetLine
        finalLine = CType(caseBlock(caseBlock.Count - 1), TargetLine)
        Dim brk As TargetLine
        brk = finalLine
        ' Skips trailing blank lines to reach the break. Example: a block ["x=1;", "break;", ""]
        ' turns "break;" into "}" and leaves the blank line after it.
        Do While brk.Text.Trim.Length = 0
            brk = brk.PreviousTargetLine
            If brk Is Nothing Then
                System.Diagnostics.Debugger.Break()
            End If
        Loop
        ' The comparison ignores case and surrounding spaces. Any other last statement breaks into
        ' the debugger and leaves the text unchanged, with the "{" already inserted.
        If brk.Text.Trim.ToUpper = "BREAK;" Then
            brk.Text = "}"
        Else
            System.Diagnostics.Debugger.Break()
        End If
        Return finalLine
    End Function


    ''' <summary>
    ''' Turns this default label into "else" followed by a new "{". If the block's last line is
    ''' "break;" it becomes "}"; otherwise a new "}" line is linked after that line and returned.
    ''' Unlike the case version, trailing blank lines are not skipped, so a blank last line gets a
    ''' "}" appended after it.
    ''' </summary>
    Public Function ChangeDefaultStatementToElseBlock() As TargetLine
        Me.Text = "else"
        Dim caseBlock As ArrayList
        caseBlock = Me.FindDefaultBlock

        ' add case block
        Dim nextLine As TargetLine
        nextLine = New TargetLine("{", Me.LogicalLine)
        nextLine.NextTargetLine = Me.NextTargetLine
        nextLine.NextTargetLine.PreviousTargetLine = nextLine
        nextLine.PreviousTargetLine = Me
        Me.NextTargetLine = nextLine
        Dim finalLine As TargetLine
        finalLine = CType(caseBlock(caseBlock.Count - 1), TargetLine)
        If finalLine.Text.Trim.ToUpper = "BREAK;" Then
            finalLine.Text = "}"
        Else
            nextLine = New TargetLine("}", finalLine.LogicalLine)
            nextLine.NextTargetLine = finalLine.NextTargetLine
            nextLine.NextTargetLine.PreviousTargetLine = nextLine
            nextLine.PreviousTargetLine = finalLine
            finalLine.NextTargetLine = nextLine
            Return nextLine
        End If
        Return finalLine
    End Function

    ' Returns last line of the function after inserting temp vars and assignments
    Public Function FindEndOfFunction() As TargetLine
        ' The end is the first later line that is a "}" and whose logical line ends a routine. A
        ' brace belonging to any other logical line is passed over.
        Dim targetLine As TargetLine
        targetLine = Me.NextTargetLine
        Do While Not IsNothing(targetLine)
            Dim l As LogicalLine
            l = targetLine.LogicalLine

            If Not IsNothing(l) Then
                If l.IsEndRoutineLine AndAlso targetLine.IsEndingBracket Then
                    Return targetLine
                End If
            End If
            targetLine = targetLine.NextTargetLine
        Loop
        Return Nothing

    End Function

    Public Function IsRoutineLine() As Boolean
        If IsNothing(Me.LogicalLine) Then
            Return False
        End If
        ' Delegates entirely to the logical line; output lines without one are never routine
        ' lines.
        Return Me.LogicalLine.IsRoutineLineAbstract
    End Function

    Public Overrides Function IsInterfaceLine() As Boolean
        If IsNothing(Me.LogicalLine) Then
            Return False
        End If
        ' Overrides the base test in the same way, using the logical line's interface check.
        Return Me.LogicalLine.IsInterfaceLine
    End Function


    ' this assumes that currentMember() has actually been set for the current line
    Public Function ContainingRoutineLine() As TargetLine
        ' cannot do this with logical routines!
        ' have to assume no nested functions
        Dim targetLine As TargetLine
        ' The scan does not stop at routine ends, so a line lying between two routines still
        ' reports the earlier routine line.
        targetLine = Me.PreviousTargetLine
        Do While Not IsNothing(targetLine)
            If targetLine.IsRoutineLine Then
                Return targetLine
            End If
            targetLine = targetLine.PreviousTargetLine
        Loop

        Return Nothing
    End Function

    Public Function ContainingInterfaceLine() As TargetLine
        ' cannot do this with logical routines!
        ' have to assume no nested functions
        Dim targetLine As TargetLine
        targetLine = Me.PreviousTargetLine
        Do While Not IsNothing(targetLine)
            If targetLine.IsInterfaceLine Then
                Return targetLine
            End If
            targetLine = targetLine.PreviousTargetLine
        Loop

        Return Nothing
    End Function


    ''' <summary>
    ''' Removes ".", " ", "-", "[" and "]" from the requested name, then reserves it in the
    ''' containing routine line's TempVarNames. A repeat gets the lowest free numeric suffix
    ''' starting at 2. Example: "a.b" gives "ab", then "ab2", then "ab3". With no containing
    ''' routine, the stripped name is returned unreserved.
    ''' </summary>
    Public Function MakeTempVarName(ByVal desiredName As String) As String
        Dim tl As TargetLine
        tl = Me.ContainingRoutineLine
        ' Strip character not allowed in a VB variable name

        Dim n As String
        n = desiredName
        n = Replace(n, ".", "")
        n = Replace(n, " ", "")
        n = Replace(n, "-", "")
        n = Replace(n, "[", "")
        n = Replace(n, "]", "")

        If IsNothing(tl) Then
            Return n
        End If
        If tl.TempVarNames.ContainsKey(n) = False Then
            tl.TempVarNames.Add(n, n)
            Return n
        End If

        Dim i As Integer
        i = 2
        Do While tl.TempVarNames.ContainsKey(n & i.ToString)
            i += 1
        Loop
        Dim s As String
        s = n & i.ToString
        tl.TempVarNames.Add(s, s)
        Return s


    End Function

    Public Sub CommentOutLine()
        ' Uses the Text setter, so FirstWord becomes "//..." and the keyword tests stop matching.
        ' Example: "}" becomes "//}". Repeated calls stack the prefixes.
        Me.Text = "//" & Me.Text
    End Sub

    ''' <summary>
    ''' Replaces a leading lowercase "private " or "protected " with "public ", or prefixes "public
    ''' " otherwise, and stores the trimmed result. Example: "private int x;" keeps Mid(rL, 9) =
    ''' "int x;" and becomes "public int x;".
    ''' </summary>
    Public Sub ForcePublic()
        Dim rL As String
        rL = Me.Text.Trim
        If rL Like "public *" Then
            Return
        ElseIf rL Like "private *" Then
            rL = "public " & Mid(rL, 9)
        ElseIf rL Like "protected *" Then
            rL = "public " & Mid(rL, 11)
        Else
            rL = "public " & rL
        End If
        Me.Text = rL
    End Sub
    ''' <summary>
    ''' Unlinks this line by joining its neighbours. The first and last lines of a chain are left in
    ''' place. The removed line keeps its own links, so code still holding it can walk back into the
    ''' list.
    ''' </summary>
    Public Sub Delete()
        If Me.NextTargetLine Is Nothing Then
            Return
        End If
        If Me.PreviousTargetLine Is Nothing Then
            Return
        End If

        Me.NextTargetLine.PreviousTargetLine = Me.PreviousTargetLine
        Me.PreviousTargetLine.NextTargetLine = Me.NextTargetLine
    End Sub

End Class
