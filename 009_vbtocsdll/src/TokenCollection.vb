''' <summary>
''' Holds an ordered run of tokens and converts it to target-language text. The positional accessors
''' index Contents directly. The logical accessors skip a leading line continuation, any leading
''' attribute blocks and one trailing comment, and the index-search helpers scan only that logical
''' range. ToTargetLanguage works in two passes. The first records StrLike prefix and postfix
''' strings around every Like operator, using StartOfLike and EndOfLike. The second walks the
''' tokens, tries TypeOfStatement, then the settings-dependent BuiltInStatements, then fixed Not/Is
''' patterns, then per-token emission. It wraps output lines past MaxTargetLineLength and finishes
''' with ConvertExponent and CheapFixesToTargetLanguage.
''' </summary>
Public Class TokenCollection
    Inherits VBConverterObjectCollection

    'public:

    Public Sub New()

        MyBase.New()

    End Sub

    ''' <summary>
    ''' Copies entries startIndex through endIndex inclusive from another collection. If endIndex is
    ''' below startIndex, the result is empty. Positions for which Token returns Nothing are
    ''' skipped. Any Like token marks its file with NeedsCompilerServices, because Like is later
    ''' emitted as a StringType.StrLike call.
    ''' </summary>
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Int32, ByVal endIndex As Int32)

        Me.New()

        Dim t As Token
        Dim i As Int32

        For i = startIndex To endIndex

            t = tokenCollection.Token(i)
            If Not IsNothing(t) Then
                Me.Add(t)
                If t.IsLikeToken = True Then
                    t.File.NeedsCompilerServices = True
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' An index outside Contents, or an item that isn't a Token, raises an exception. The exception
    ''' is passed to HandleException and Nothing is returned, so callers must check for Nothing
    ''' instead of catching.
    ''' </summary>
    Public Function Token(ByVal i As Int32) As Token

        Try
            Return CType(Me.Contents.Item(i), Token)
        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' FirstToken through TenthToken and LastToken only cast the base-class First through Tenth and
    ''' Last results to Token.
    ''' </summary>
    Public ReadOnly Property FirstToken() As Token

        Get
            Return CType(First(), Token)
        End Get

    End Property

    Public ReadOnly Property SecondToken() As Token

        Get
            Return CType(Second(), Token)
        End Get

    End Property

    Public ReadOnly Property ThirdToken() As Token

        Get
            Return CType(Third(), Token)
        End Get

    End Property


    Public ReadOnly Property FourthToken() As Token

        Get
            Return CType(Fourth(), Token)
        End Get

    End Property


    Public ReadOnly Property FifthToken() As Token

        Get
            Return CType(Fifth(), Token)
        End Get

    End Property


    Public ReadOnly Property SixthToken() As Token

        Get
            Return CType(Sixth(), Token)
        End Get

    End Property


    Public ReadOnly Property SeventhToken() As Token

        Get
            Return CType(Seventh(), Token)
        End Get

    End Property


    Public ReadOnly Property EighthToken() As Token

        Get
            Return CType(Eighth(), Token)
        End Get

    End Property


    Public ReadOnly Property NinthToken() As Token

        Get
            Return CType(Ninth(), Token)
        End Get

    End Property


    Public ReadOnly Property TenthToken() As Token

        Get
            Return CType(Tenth(), Token)
        End Get

    End Property

    Public ReadOnly Property LastToken() As Token

        Get
            Return CType(Last(), Token)
        End Get

    End Property

    ''' <summary>
    ''' Gives the first token that carries meaning, past a leading line continuation and any
    ''' attribute blocks. Example: for "&lt; Serializable &gt; Public Class", the scan finds the
    ''' attribute end at index 2 and returns Public at index 3. Stacked blocks such as "&lt;A&gt;
    ''' &lt;B&gt; Sub" are stepped over because a following attribute start continues the scan.
    ''' Nothing means the line holds only attributes, or attributes followed directly by a comment.
    ''' </summary>
    Public ReadOnly Property FirstLogicalToken() As Token

        Get

            ' An empty collection has no logical token, so every caller relying on this property
            ' must accept Nothing.
            If Me.ContentsCount() = 0 Then
                Return Nothing
            End If

            If Me.FirstToken.IsAttributeStartToken = False AndAlso _
                Me.FirstToken.IsLineContinuationToken = False Then
                m_FirstLogicalToken = Me.FirstToken
            ElseIf Me.FirstToken.IsLineContinuationToken AndAlso _
                Me.SecondToken.IsAttributeStartToken = False Then
                m_FirstLogicalToken = Me.SecondToken
            Else
                Dim i As Int32
                ' The scan starts at 1 because index 0 is already known to be an attribute start
                ' or a continuation.
                For i = 1 To Me.ContentsCount() - 1
                    If CType(Me.Contents(i), Token).IsAttributeEndToken Then
                        If i + 1 < Me.ContentsCount Then
                            If CType(Me.Contents(i + 1), Token).IsCommentToken Then
                                Return Nothing
                            ElseIf CType(Me.Contents(i + 1), Token).IsAttributeStartToken Then
                                Continue For
                            Else
                                m_FirstLogicalToken = CType(Me.Contents(i + 1), Token)
                                Exit For
                            End If
                        Else
                            Return Nothing
                        End If
                    End If
                Next
            End If
            ' The result is kept in m_FirstLogicalToken. If the attribute scan finds no attribute
            ' end, the value from an earlier call is returned unchanged.
            Return m_FirstLogicalToken

        End Get

    End Property

    ''' <summary>
    ''' Uses the first logical token's LogicalLineIndex as its position in Contents, so it relies on
    ''' that index matching the token's place in this collection. Example: a first logical token at
    ''' index 3 gives Contents(4). Unlike the later ordinals, it has no count check.
    ''' </summary>
    Public ReadOnly Property SecondLogicalToken() As Token

        Get
            Return CType(Me.Contents.Item(Me.FirstLogicalToken.LogicalLineIndex + 1), Token)

        End Get

    End Property

    ''' <summary>
    ''' Each ordinal from third to sixth builds on the previous one, so SixthLogicalToken walks the
    ''' whole chain. LogicalTokenCount returns Nothing early when too few tokens remain.
    ''' </summary>
    Public ReadOnly Property ThirdLogicalToken() As Token

        Get
            If Me.LogicalTokenCount < 3 Then
                Return Nothing
            Else
                Return CType(Me.Contents.Item(Me.SecondLogicalToken.LogicalLineIndex + 1), Token)
            End If

        End Get

    End Property

    Public ReadOnly Property FourthLogicalToken() As Token

        Get
            If Me.LogicalTokenCount < 4 Then
                Return Nothing
            Else
                Return CType(Me.Contents.Item(Me.ThirdLogicalToken.LogicalLineIndex + 1), Token)
            End If

        End Get

    End Property

    Public ReadOnly Property FifthLogicalToken() As Token

        Get
            If Me.LogicalTokenCount < 5 Then
                Return Nothing
            Else
                Return CType(Me.Contents.Item(Me.FourthLogicalToken.LogicalLineIndex + 1), Token)
            End If

        End Get

    End Property

    Public ReadOnly Property SixthLogicalToken() As Token

        Get
            If Me.LogicalTokenCount < 6 Then
                Return Nothing
            Else
                Return CType(Me.Contents.Item(Me.FifthLogicalToken.LogicalLineIndex + 1), Token)
            End If

        End Get

    End Property

    ''' <summary>
    ''' Drops a single trailing comment. Example: "x = 1 'c" has four tokens, so e = 2 and '1' is
    ''' returned. A lone comment gives e = -1 and Nothing. Ending on an attribute end also gives
    ''' Nothing, since the line is then only an attribute.
    ''' </summary>
    Public ReadOnly Property LastLogicalToken() As Token

        Get
            If Me.ContentsCount() = 0 Then
                Return Nothing
            End If
            Dim e As Int32
            If Me.LastToken.IsCommentToken Then
                e = Me.ContentsCount() - 2
            Else
                e = Me.ContentsCount - 1
            End If
            If e < 0 Then
                Return Nothing
            ElseIf CType(Me.Contents.Item(e), Token).IsAttributeEndToken Then
                Return Nothing
            Else
                Return CType(Me.Contents(e), Token)
            End If

        End Get

    End Property

    ''' <summary>
    ''' Counts tokens from the first logical token to the end, minus a trailing comment. Example: "_
    ''' x = 1 'c" has five tokens with the first logical token at 1, so 5 - 1 - 1 = 3. Only a
    ''' non-zero result is cached, so it reflects the contents when it was first computed.
    ''' </summary>
    Public ReadOnly Property LogicalTokenCount() As Int32

        Get
            If m_LogicalTokenCount = 0 Then
                Dim i As Int32 = Me.ContentsCount
                If i = 0 Then
                    Return 0
                End If
                Dim t As Token = Me.FirstLogicalToken
                If t Is Nothing Then
                    Return 0
                End If
                i -= Me.FirstLogicalToken.LogicalLineIndex
                If Me.LastToken.IsCommentToken Then
                    i -= 1
                End If
                m_LogicalTokenCount = i
            End If
            Return m_LogicalTokenCount
        End Get

    End Property

    ''' <summary>
    ''' Matches the exact runtime type, so subclasses don't count. The scan runs from the larger of
    ''' startIndex and the first logical index through the last logical index, inclusive. The
    ''' default of -1 therefore means start at the first logical token. Returns a Contents index, or
    ''' -1.
    ''' </summary>
    Public Function IndexOfFirstTokenType(ByVal tokenType As Type, Optional ByVal startIndex As Int32 = -1) As Int32

        If Me.ContentsCount() = 0 Then
            Return -1
        End If

        Dim ftlt As Token = Me.FirstLogicalToken
        If IsNothing(ftlt) Then
            Return -1
        End If

        Dim ltlt As Token = Me.LastLogicalToken
        If IsNothing(ltlt) Then
            Return -1
        End If

        Dim i As Int32
        Dim t As Token
        For i = Max(startIndex, ftlt.LogicalLineIndex) To ltlt.LogicalLineIndex()
            t = CType(Me.Contents(i), Token)
            If t.GetType Is tokenType Then
                Return i
            End If
        Next
        Return -1

    End Function

    ''' <summary>
    ''' Same exact-type match as IndexOfFirstTokenType, but scanning backward from the last logical
    ''' token, so it finds the rightmost match.
    ''' </summary>
    Public Function IndexOfLastTokenType(ByVal tokenType As Type) As Int32

        Dim ltlt As Token = Me.LastLogicalToken
        If IsNothing(ltlt) Then
            Return -1
        End If

        Dim i As Int32
        Dim t As Token
        For i = ltlt.LogicalLineIndex() To Me.FirstLogicalToken.LogicalLineIndex Step -1
            t = CType(Me.Contents(i), Token)
            If t.GetType Is tokenType Then
                Return i
            End If
        Next
        Return -1

    End Function

    ''' <summary>
    ''' IsSubclassOf excludes tokenType itself, so only derived token types match. The scan always
    ''' covers the full logical range.
    ''' </summary>
    Public Function IndexOfFirstTokenTypeSubclass(ByVal tokenType As Type, Optional ByVal startIndex As Int32 = 0) As Int32

        Dim ltlt As Token = Me.LastLogicalToken
        If IsNothing(ltlt) Then
            Return -1
        End If

        Dim i As Int32
        Dim t As Token
        For i = Me.FirstLogicalToken.LogicalLineIndex To ltlt.LogicalLineIndex
            t = CType(Me.Contents(i), Token)
            If t.GetType.IsSubclassOf(tokenType) Then
                Return i
            End If
        Next
        Return -1

    End Function

    ''' <summary>
    ''' Backward counterpart of IndexOfFirstTokenTypeSubclass. It returns the rightmost token whose
    ''' type derives from tokenType.
    ''' </summary>
    Public Function IndexOfLastTokenTypeSubclass(ByVal tokenType As Type) As Int32

        Dim ltlt As Token = Me.LastLogicalToken
        If IsNothing(ltlt) Then
            Return -1
        End If

        Dim i As Int32
        Dim t As Token
        For i = ltlt.LogicalLineIndex() To Me.FirstLogicalToken.LogicalLineIndex Step -1
            t = CType(Me.Contents(i), Token)
            If t.GetType.IsSubclassOf(tokenType) Then
                Return i
            End If
        Next
        Return -1

    End Function


    ''' <summary>
    ''' Exact-type test limited to the logical range, so types found only inside attributes or a
    ''' trailing comment give False.
    ''' </summary>
    Public Function AnyTokenIs(ByVal tokenType As Type) As Boolean

        If Me.IndexOfFirstTokenType(tokenType) = -1 Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Unlike the index helpers, this scans every entry of Contents, including attributes,
    ''' continuations and comments.
    ''' </summary>
    Public Function AnyTokenIsSubClassOf(ByVal tokenType As Type) As Boolean
        For Each t As Token In Me.Contents
            If t.GetType.IsSubclassOf(tokenType) Then
                Return True
            End If
        Next
        Return False
    End Function


    ''' <summary>
    ''' True when any token's type derives from ParenthesisToken. A token of exactly
    ''' ParenthesisToken type does not count.
    ''' </summary>
    Public Function ContainsParenthesisToken() As Boolean

        Return Me.AnyTokenIsSubClassOf(GetType(ParenthesisToken))

    End Function

    'Private:
    Private m_FirstLogicalToken As Token
    Private m_SecondLogicalToken As Token
    ''' <summary>
    ''' Cache behind LogicalTokenCount, where zero means not yet computed.
    ''' </summary>
    Private m_LogicalTokenCount As Int32

    ''' <summary>
    ''' Finds where the left operand of a Like ends going leftward, starting just before the
    ''' operator. Right parens deepen the count. A left paren that leaves the count above zero is
    ''' unmatched, so the operand starts after it. A logical token at depth zero also bounds it.
    ''' Example: for "( x Like y )" with Like at 2, StartOfLike(1) reaches "(" at 0 and returns 1,
    ''' so the prefix lands on x.
    ''' </summary>
    Private Function StartOfLike(ByVal i As Int32) As Int32

        Dim ct As Int32 = 0

        Dim j As Int32
        Dim t As Token

        For j = i To 0 Step -1
            t = Me.Token(j)
            If t.IsRightParenToken() Then
                ct -= 1
            Else
                If t.IsLeftParenToken() Then
                    ct += 1
                    If (ct > 0) Then
                        Return j + 1
                    End If
                End If
                If t.IsLogicalToken() AndAlso (ct = 0) Then
                    Return j + 1
                End If
            End If
        Next
        ' With no boundary found, the operand runs from the start of the collection.
        Return 0

    End Function

    ''' <summary>
    ''' Mirror of StartOfLike going rightward. It also stops at an Equals token at depth zero, so "a
    ''' Like b = c" ends the right operand at b. Example: for "( x Like y )", EndOfLike(3) meets the
    ''' unmatched ")" at 4 and returns 3, so the postfix follows y.
    ''' </summary>
    Private Function EndOfLike(ByVal i As Int32) As Int32

        Dim ct As Int32 = 0

        Dim j As Int32
        Dim t As Token

        For j = i To Me.ContentsCount() - 1
            t = Me.Token(j)
            If t.IsLeftParenToken() Then
                ct += 1
            ElseIf t.IsRightParenToken() Then
                ct -= 1
                If (ct < 0) Then
                    Return j - 1
                End If
            Else
                If t.IsLogicalToken() AndAlso (ct = 0) Then
                    Return j - 1
                ElseIf t.IsEqualsToken AndAlso (ct = 0) Then
                    Return j - 1
                End If
            End If
        Next
        Return Me.ContentsCount() - 1

    End Function

    ''' <summary>
    ''' Builds a new list on each call. ToTargetLanguage uses the first statement whose Match
    ''' succeeds, so list order sets precedence. ArrayCreationStatement, TypeConversionStatement and
    ''' CStrFunction are always present. The others depend on ApplicationSettings, and IIFFunction
    ''' is added only for C#.
    ''' </summary>
    Private Function BuiltInStatements() As ArrayList

        Dim al As New ArrayList
        With al
            .Add(New ArrayCreationStatement)
            .Add(New TypeConversionStatement)
            If ApplicationSettings.ConvertIsNothing Then
                .Add(New IsNothingStatement)
            End If
            If ApplicationSettings.ConvertChrFunction Then
                .Add(New ChrFunction)
            End If
            If ApplicationSettings.ConvertLenFunction Then
                .Add(New LenFunction)
            End If
            If ApplicationSettings.ConvertUCaseFunction Then
                .Add(New UCaseFunction)
            End If
            If ApplicationSettings.ConvertLCaseFunction Then
                .Add(New LCaseFunction)
            End If
            .Add(New CStrFunction)
            If ApplicationSettings.ConvertLeftFunction Then
                .Add(New LeftFunction)
            End If
            If ApplicationSettings.ConvertRightFunction Then
                .Add(New RightFunction)
            End If
            If ApplicationSettings.ConvertRTrimFunction Then
                .Add(New RTrimFunction)
            End If
            If ApplicationSettings.ConvertLTrimFunction Then
                .Add(New LTrimFunction)
            End If
            If ApplicationSettings.ConvertTrimFunction Then
                .Add(New TrimFunction)
            End If
            If ApplicationSettings.ConvertMidFunction Then
                .Add(New MidFunction)
            End If
            If ApplicationSettings.ConvertReplaceFunction Then
                .Add(New ReplaceFunction)
            End If
            If ApplicationSettings.ConvertSplitFunction Then
                .Add(New SplitFunction)
            End If
            If ApplicationSettings.ConvertJoinFunction Then
                .Add(New JoinFunction)
            End If
            If ApplicationSettings.ConvertMsgBoxFunction Then
                .Add(New MsgBoxFunction)
            End If
            If ApplicationSettings.ConvertUBoundFunction Then
                .Add(New UBoundFunction)
            End If
            If ApplicationSettings.ConvertLBoundFunction Then
                .Add(New LBoundFunction)
            End If
            If TargetLanguage = TargetLanguageType.CSharp Then
                If ApplicationSettings.ConvertIIFFunction Then
                    .Add(New IIFFunction)
                End If
            End If
        End With
        Return al

    End Function

    ''' <summary>
    ''' Produces the converted text for the whole collection. It may emit several physical lines
    ''' separated by CRLF.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        Dim myStringBuilder As New Text.StringBuilder
        Dim myTargetLineStringBuilder As New Text.StringBuilder
        Dim statements As ArrayList = Me.BuiltInStatements

        Dim k As Int32, j As Int32
        Dim t As Token

        Dim tos As New TypeOfStatement
        Dim prefix As String()
        Dim postfix As String()

        ' New String(n) {} creates n + 1 slots, so a Like operand ending at the last token still
        ' has a postfix slot.
        prefix = New String(Me.ContentsCount()) {}
        postfix = New String(Me.ContentsCount()) {}
        For k = 0 To Me.ContentsCount() - 1

            t = CType(Me.Contents.Item(k), Token)

            ' Strings are appended rather than assigned, so nested or chained Like operators
            ' sharing a boundary token accumulate their prefixes and postfixes.
            If t.IsLikeToken Then
                j = Me.StartOfLike(k - 1)
                Dim l As Int32 = Me.EndOfLike(k + 1)
                prefix(j) = prefix(j) & "StringType.StrLike("
                postfix(l) = postfix(l) & ", CompareMethod.Binary)"
            End If

        Next

        For k = 0 To Me.ContentsCount() - 1

            t = CType(Me.Contents.Item(k), Token)

            ' Flushes the pending line once it has passed MaxTargetLineLength and the token's
            ' logical line doesn't need a brace after it. Breaks fall only between tokens, so a
            ' line can exceed the limit by one token's text.
            If myTargetLineStringBuilder.Length > MaxTargetLineLength AndAlso t.LogicalLine.ShouldHaveBraceAfterLine = False Then
                If Not (myStringBuilder.Length = 0) Then
                    myStringBuilder.Append(vbCrLf)
                End If
                myStringBuilder.Append(myTargetLineStringBuilder)
                myTargetLineStringBuilder = New System.Text.StringBuilder
            End If

            ' After a TypeOf match, k jumps to EndingPos but the iteration continues. The built-in
            ' statements and the pattern checks below then test position k, while t still holds
            ' the token from the original position.
            If tos.Match(Me, k) Then
                myTargetLineStringBuilder.Append(prefix(k))
                myTargetLineStringBuilder.Append(tos.ToTargetLanguage)
                myTargetLineStringBuilder.Append(postfix(k))
                k = tos.EndingPos
            End If

            ' The first matching statement wins. Its text replaces the tokens up to EndingPos, and
            ' GoTo outerLoop reaches Next, so the loop resumes after EndingPos.
            For Each statement As BuiltInStatement In statements
                If statement.Match(Me, k) Then
                    myTargetLineStringBuilder.Append(prefix(k))
                    myTargetLineStringBuilder.Append(statement.ToTargetLanguage)
                    myTargetLineStringBuilder.Append(postfix(k))
                    k = statement.EndingPos
                    If k + 1 <= Me.ContentsCount - 1 Then
                        If Me.NeedsTrailingSpace(k + 1) Then
                            myTargetLineStringBuilder.Append(" ")
                        End If
                    End If
                    GoTo outerLoop
                End If
            Next

            ' Consumes this token and the three after it, writing the next logical token followed
            ' by " != null".
            If t.IsNotIsNothingPattern Then
                myTargetLineStringBuilder.Append(prefix(k))
                myTargetLineStringBuilder.Append(t.NextLogicalToken.ToTargetLanguage + " != null")
                myTargetLineStringBuilder.Append(postfix(k))
                k = k + 3
            ElseIf t.IsParenNotIsNothingPattern Then
                myTargetLineStringBuilder.Append(prefix(k))
                myTargetLineStringBuilder.Append(t.NextLogicalToken.NextLogicalToken.ToTargetLanguage + " != null")
                myTargetLineStringBuilder.Append(postfix(k))
                k = k + 5
            ElseIf t.IsNotXEqualYPattern Then
                myTargetLineStringBuilder.Append(prefix(k))
                myTargetLineStringBuilder.Append(t.NextLogicalToken.ToTargetLanguage + " != " + _
                    t.NextLogicalToken.NextLogicalToken.NextLogicalToken.ToTargetLanguage)
                myTargetLineStringBuilder.Append(postfix(k))
                k = k + 3
            ElseIf t.IsAIsBEqualsFalsePattern Then
                myTargetLineStringBuilder.Append(t.ToTargetLanguage)
                myTargetLineStringBuilder.Append(" != ")
                myTargetLineStringBuilder.Append(t.NextLogicalToken.NextLogicalToken.ToTargetLanguage)
                k = k + 4
            Else
                ' Whatever LeftParenPhraseBeforeIsNot returns is written before the IsNot check.
                ' When the check matches, the emitted text ends with ")".
                myTargetLineStringBuilder.Append(t.LeftParenPhraseBeforeIsNot)

                Dim n As Token = t.NextLogicalToken

                If Not (n Is Nothing) AndAlso n.IsIsNotToken Then
                    Dim l As Token = n.NextLogicalToken
                    If Not (l Is Nothing) Then
                        If l.IsNothingToken Then
                            myTargetLineStringBuilder.Append(t.ToTargetLanguage)
                            myTargetLineStringBuilder.Append(" != null)")
                        Else
                            myTargetLineStringBuilder.Append(t.ToTargetLanguage)
                            myTargetLineStringBuilder.Append(" " + TargetIs + " ")
                            myTargetLineStringBuilder.Append(l.ToTargetLanguage)
                            myTargetLineStringBuilder.Append(")")
                        End If
                        ' Together with the loop increment, this steps past the IsNot token and
                        ' its right operand.
                        k += 2
                        Continue For
                    End If
                End If

                ' Adjusts the parentheses inside the GetType argument before the token or its J#
                ' form is emitted.
                If t.IsGetTypeToken() Then
                    CType(t, GetTypeToken).FixParensInArgument()
                End If

                ' In the J# form, GetType, "(", the type and ")" are four tokens, so k moves three
                ' and the loop adds the fourth.
                If ConvertJSharpGetType(t, myTargetLineStringBuilder) Then
                    k += 3
                Else

                    ' In J#, a parenthesized expression followed by .ToString becomes
                    ' System.Convert.ToString(expr), unless it is preceded by a ")" or an
                    ' identifier, which would make it call arguments. The inner tokens are
                    ' converted through a new sub-collection. Offsets are differences of
                    ' LogicalLineIndex added to k. Example: "(" at k = 2 with ")" four positions
                    ' later converts slots 3 to 5, and k moves to the .ToString slot, which
                    ' Continue then passes.
                    If TargetLanguage = TargetLanguageType.JSharp AndAlso t.IsLeftParenToken() Then
                        Dim rp As RightParenToken = CType(t, LeftParenToken).MatchingRightParenToken
                        If Not rp Is Nothing Then
                            Dim next2Token As Token = rp.NextLogicalToken
                            Dim prevToken As Token = t.PrevLogicalToken
                            If Not next2Token Is Nothing Then
                                If prevToken Is Nothing OrElse (Not prevToken.IsRightParenToken() AndAlso Not prevToken.IsIdentifierReferenceToken()) Then
                                    If next2Token.Value.ToUpper = ".TOSTRING" Then
                                        myTargetLineStringBuilder.Append("System.Convert.ToString(")
                                        myTargetLineStringBuilder.Append(New TokenCollection(Me, k + 1, rp.LogicalLineIndex - t.LogicalLineIndex + k - 1).ToTargetLanguage)
                                        myTargetLineStringBuilder.Append(")")
                                        k += next2Token.LogicalLineIndex - t.LogicalLineIndex
                                        Continue For
                                    End If
                                End If
                            End If
                        End If
                    End If

                    If t.IsIdentifierReferenceToken() Then
                        CType(t, IdentifierReferenceToken).ChangeSecondParenthesisToBrackets()
                    End If

                    ' Default path: the token's own text, wrapped in any Like prefix or postfix
                    ' recorded for this slot.
                    myTargetLineStringBuilder.Append(prefix(k))
                    myTargetLineStringBuilder.Append(t.ToTargetLanguage)
                    myTargetLineStringBuilder.Append(postfix(k))

                    If Me.NeedsTrailingSpace(k) Then
                        myTargetLineStringBuilder.Append(" ")
                    End If

                    ' A "(" right after an identifier outside an attribute, and not starting an Of
                    ' list, has its arguments written by the identifier. k is set so the next
                    ' iteration lands on the matching right paren. Example: "(" at 4 with its ")"
                    ' at 7 sets k to 6.
                    If t.IsLeftParenToken AndAlso t.NextLogicalToken.IsOfToken = False Then
                        Dim previousLogicalToken As Token = t.PrevLogicalToken
                        If Not IsNothing(previousLogicalToken) Then
                            If previousLogicalToken.IsIdentifierReferenceToken = True Then
                                If previousLogicalToken.IsInAttribute = False Then

                                    ' add dimension info here
                                    Dim idr As IdentifierReferenceToken = CType(previousLogicalToken, IdentifierReferenceToken)

                                    myTargetLineStringBuilder.Append(idr.CallingArgumentsToTargetLanguage)
                                    k = k + CType(t, LeftParenToken).MatchingRightParenToken.LogicalLineIndex - t.LogicalLineIndex - 1

                                    Continue For

                                End If
                            End If
                        End If
                    End If

                    ' Skips the two tokens after this one.
                    If t.SkipNextTwoParenthesisTokens() Then
                        k += 2
                    End If

                    If t.AddParenthesisAfterNew() Then
                        myTargetLineStringBuilder.Append("()")
                    End If

                    ' These calls run after t's text has been appended, so any change they make to
                    ' t doesn't show in this output.
                    t.ProcessNewWithArrayInitializer()
                    t.ProcessMeWithParenthesis()

                    ' C# fixes default-property use inside the token itself. Other targets append
                    ' "().get_" plus the definition's default property name, and append nothing
                    ' when the definition is missing or the name is empty.
                    If t.IsIdentifierReferenceToken Then
                        Dim idr As IdentifierReferenceToken = CType(t, IdentifierReferenceToken)
                        If TargetLanguage = TargetLanguageType.CSharp Then
                            idr.FixDefaultPropertyReference()
                        Else
                            If idr.ReferencesDefaultProperty Then
                                Dim defn As IIdentifierDefinition = idr.Definition
                                If Not defn Is Nothing Then
                                    Dim defaultPropertyName As String = defn.DefaultPropertyName
                                    If defaultPropertyName <> "" Then
                                        myTargetLineStringBuilder.Append("()." + "get_" + defaultPropertyName)
                                    End If
                                End If
                            End If
                        End If
                        idr.FixFunctionReturningArray()
                    End If

                End If

            End If

' Jump target that lets a matched built-in statement skip all per-token handling for the current
' position.
outerLoop:

        Next

        ' Flushes the last partial line. Trailing whitespace is then trimmed before the exponent
        ' conversion and the textual fixes run.
        If myTargetLineStringBuilder.Length > 0 Then
            If myStringBuilder.Length <> 0 Then myStringBuilder.Append(vbCrLf)
            myStringBuilder.Append(myTargetLineStringBuilder)
        End If
        Return Me.CheapFixesToTargetLanguage(ConvertExponent(myStringBuilder.ToString.TrimEnd))

    End Function

    ''' <summary>
    ''' Only for J#, and only on the exact logical sequence GetType, "(", identifier, ")". It writes
    ''' Class.ToType(X.class) and returns True. Any mismatch returns False with s untouched.
    ''' </summary>
    Private Function ConvertJSharpGetType(ByVal t As Token, ByVal s As System.Text.StringBuilder) As Boolean

        If TargetLanguage <> TargetLanguageType.JSharp Then Return False

        If t.IsGetTypeToken() = False Then Return False

        Dim paren As Token = t.NextLogicalToken
        If paren Is Nothing Then Return False
        If paren.IsLeftParenToken = False Then Return False

        Dim typeReference As Token = paren.NextLogicalToken
        If typeReference Is Nothing Then Return False
        If typeReference.IsIdentifierReferenceToken = False Then Return False

        paren = typeReference.NextLogicalToken
        If paren Is Nothing Then Return False
        If paren.IsRightParenToken = False Then Return False

        s.Append("Class.ToType(" + typeReference.ToTargetLanguage + ".class)")
        Return True

    End Function

    ''' <summary>
    ''' Decides whether a space follows token i. The last token and a "(" get none, and a token with
    ''' no next logical token gets one. Before a "(" there is no space. Otherwise a space is added
    ''' unless the next token is ")", or a floating-point token is followed by an integer, or the
    ''' token is Of. In those cases a space follows only if the next token is an operator.
    ''' Exceptions give False.
    ''' </summary>
    Public Function NeedsTrailingSpace(ByVal i As Int32) As Boolean

        Try

            Dim nlt As Token
            Dim t As Token = Me.Token(i)
            If i < Me.ContentsCount() - 1 AndAlso t.IsLeftParenToken = False Then
                nlt = t.NextLogicalToken
                If nlt Is Nothing Then
                    Return True
                End If
                If nlt.IsLeftParenToken Then
                    Return False
                End If
                If nlt.IsRightParenToken = False Then
                    If (t.IsFloatingPointToken = False OrElse nlt.IsIntegerToken = False) Then
                        If t.IsOfToken = False Then
                            Return True
                        End If
                    End If
                End If
                If nlt.IsOperatorToken() Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If

        Catch ex As Exception

            HandleException(ex)
            Return False

        End Try

    End Function


    ''' <summary>
    ''' Applies textual clean-ups in sequence, and any step returning Nothing makes the whole result
    ''' empty. Order matters. Example: "a  , b" keeps its double space through " ," only partly,
    ''' becoming "a , b"? No—the pass turns " ," into ",", so "a , b" becomes "a, b", and " ." later
    ''' turns "x .y" into "x.y".
    ''' </summary>
    Private Function CheapFixesToTargetLanguage(ByVal s As String) As String

        Dim sCalc As String = TargetLineReplace(s, "GetType.", "GetType().")
        If IsNothing(sCalc) Then Return ""

        sCalc = TargetLineReplace(sCalc, "(new System.Windows.Forms.ColumnHeader ()", "(new System.Windows.Forms.ColumnHeader[]")
        If IsNothing(sCalc) Then Return ""

        sCalc = TargetLineReplace(sCalc, "(new System.Windows.Forms.Control ()", "(new System.Windows.Forms.Control[]")
        If IsNothing(sCalc) Then Return ""

        sCalc = TargetLineReplace(sCalc, ")().", ").")
        If IsNothing(sCalc) Then Return ""

        sCalc = TargetLineReplace(sCalc, " ,", ",")
        If IsNothing(sCalc) Then Return ""

        sCalc = TargetLineReplace(sCalc, " [", "[")
        If IsNothing(sCalc) Then Return ""

        sCalc = TargetLineReplace(sCalc, ",  ", ", ")
        If IsNothing(sCalc) Then Return ""

        sCalc = TargetLineReplace(sCalc, " .", ".")
        If IsNothing(sCalc) Then Return ""

        Return sCalc

    End Function

    ''' <summary>
    ''' J# only. It rewrites a comparison around the first "=" at paren depth zero into
    ''' left.equals(right) when either side's TypeToTargetType is String. isStringComparison reports
    ''' whether the rewrite happened, and it is False with an empty result in every other case.
    ''' </summary>
    Protected Function ConvertJSharpStringComparison(ByRef isStringComparison As Boolean) As String

        If TargetLanguage <> TargetLanguageType.JSharp Then
            isStringComparison = False
            Return ""
        End If

        Dim currentSide As StatementTokenCollection
        Dim trailingTokens As LogicalTokenCollection
        Dim leadingTokens As StatementTokenCollection
        Dim foundEquals As Boolean
        Dim leftStart As Int32
        Dim leftSide As StatementTokenCollection
        Dim parenDepth As Int32 = 0
        Dim rightEnd As Int32
        Dim rightSide As New StatementTokenCollection
        Dim result As String

        leftSide = New StatementTokenCollection
        currentSide = leftSide
        foundEquals = False

        ' The first pass splits tokens at the first top-level "=". An "=" inside parentheses, or a
        ' later one, stays in its side's tokens.
        For Each t As Token In Me.Contents
            If t.IsLeftParenToken() Then
                parenDepth += 1
                currentSide.Add(t)
            ElseIf t.IsRightParenToken() Then
                parenDepth -= 1
                currentSide.Add(t)
            ElseIf t.IsEqualsToken() AndAlso Not foundEquals AndAlso parenDepth = 0 Then
                currentSide = rightSide
                foundEquals = True
            Else
                currentSide.Add(t)
            End If
        Next

        parenDepth = 0
        leftStart = 0

        Dim p As Int32
        Dim q As Token
        ' Walks the left side backward to find where the compared operand begins. An unmatched "("
        ' or a depth-zero And, AndAlso, Or, OrElse, Xor, Not or "=" bounds it. Everything before
        ' the bound becomes leading text.
        For p = leftSide.Length - 1 To 0 Step -1
            q = leftSide.Token(p)
            If q.IsLeftParenToken() Then
                parenDepth -= 1
                If parenDepth < 0 Then
                    leftStart = p + 1
                    Exit For
                End If
            ElseIf q.IsRightParenToken() Then
                parenDepth += 1
            ElseIf q.IsAndAlsoToken() OrElse q.IsAndToken() OrElse q.IsOrToken() OrElse _
                q.IsOrElseToken() OrElse q.IsXorToken() OrElse q.IsNotToken() OrElse q.IsEqualsToken() Then
                If parenDepth = 0 Then
                    leftStart = p + 1
                    Exit For
                End If
            End If
        Next

        parenDepth = 0
        rightEnd = rightSide.Length - 1

        Dim r As Int32
        Dim s As Token
        Dim leftText, rightText As String
        ' Walks the right side forward to the first unmatched ")" or depth-zero logical operator.
        ' Tokens after it become trailing text. Example: "c And s = t Or d" gives leading "c And",
        ' left s, right t and trailing "Or d".
        For r = 0 To rightSide.Length - 1
            s = rightSide.Token(r)
            If s.IsRightParenToken() Then
                parenDepth -= 1
                If parenDepth < 0 Then
                    rightEnd = r - 1
                    Exit For
                End If
            ElseIf s.IsLeftParenToken() Then
                parenDepth += 1
            ElseIf s.IsAndAlsoToken() OrElse s.IsAndToken() OrElse s.IsOrToken() OrElse _
                s.IsOrElseToken() OrElse s.IsXorToken() OrElse s.IsNotToken() OrElse s.IsEqualsToken() Then
                If parenDepth = 0 Then
                    rightEnd = r - 1
                    Exit For
                End If
            End If
        Next

        ' With leftStart at 0, the range 0 to -1 gives an empty leading collection.
        leadingTokens = New StatementTokenCollection(leftSide, 0, leftStart - 1)
        trailingTokens = New LogicalTokenCollection
        leftSide = New StatementTokenCollection(leftSide, leftStart, leftSide.Length - 1)
        If rightEnd < rightSide.Length - 1 Then
            trailingTokens = New LogicalTokenCollection(rightSide, rightEnd + 1, rightSide.Length - 1)
        End If
        rightSide = New StatementTokenCollection(rightSide, 0, rightEnd)

        If leftSide.ContentsCount = 0 OrElse rightSide.ContentsCount = 0 Then
            isStringComparison = False
            Return ""
        End If

        result = leadingTokens.ToTargetLanguage
        If leftSide.TypeToTargetType().ToUpper = "STRING" OrElse rightSide.TypeToTargetType().ToUpper = "STRING" Then
            leftText = leftSide.ToTargetLanguage
            rightText = rightSide.ToTargetLanguage
            ' A multi-token left operand is wrapped in parentheses so .equals applies to the whole
            ' expression.
            If leftSide.ContentsCount > 1 Then
                leftText = "(" & leftText & ")"
            End If
            result = result & leftText & ".equals(" & rightText & ")"
        Else
            isStringComparison = False
            Return ""
        End If

        result = result & " " & trailingTokens.ToTargetLanguage
        isStringComparison = True
        Return result.Trim()

    End Function

End Class
