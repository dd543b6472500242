' Base class for every token of a logical line. Each token records the LogicalLineTokenCollection
' it sits in and its index there. Neighbour navigation (Next/Prev and their second, third and
' fourth variants) is plain index arithmetic on that collection and returns Nothing past either
' end. The constructor puts the new token into its slot and unregisters the token it displaces.
' The other helpers scan neighbouring tokens to recognise patterns such as Not X Is Nothing,
' argument lists and New with array initialisers, and set flags such as ForArray or
' OptionalParameters on paren and comma tokens.
Imports System.Text.RegularExpressions

Public MustInherit Class Token
    Inherits VBConverterObject
#Region " New Code "
    Protected Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Takes over the slot at logicalLineIndex when it already exists. If the index is at or beyond
    ''' the current count, the collection is left untouched.
    ''' </summary>
    Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
           ByVal logicalLineIndex As Integer, _
           ByVal isInAttribute As Boolean)
        Me.LogicalLineTokenCollection = logicalLineTokenCollection
        Me.LogicalLineIndex = logicalLineIndex
        Me.IsInAttribute = isInAttribute

        ' Only an existing slot is replaced: with 5 tokens, index 4 replaces the last one, while
        ' index 5 changes nothing.
        If Me.LogicalLine.Tokens.ContentsCount > Me.LogicalLineIndex Then
            ' The displaced token is dropped from the project's identifier reference list first,
            ' so that list does not keep a token that is no longer on the line.
            CType(Me.LogicalLine.Tokens.Contents(Me.LogicalLineIndex), Token).RemoveFromIdentifierReferenceTokens()
            Me.LogicalLine.Tokens.Contents(Me.LogicalLineIndex) = Me
        End If

    End Sub
#End Region

#Region " Internal Members "
    ''' <summary>
    ''' Owning token collection; while it is Nothing, LogicalLine, File and Project all return
    ''' Nothing.
    ''' </summary>
    Private m_logicalLineTokenCollection As LogicalLineTokenCollection
    ''' <summary>
    ''' Zero-based position in the owning collection; navigation and slot replacement assume it
    ''' matches the token's actual slot.
    ''' </summary>
    Private m_logicalLineIndex As Integer
    Private m_IsInAttribute As Boolean
    Private m_ArgumentName As String
#End Region
#Region "Instance Members"
#Region " Public Properties "
    '----------------------
    'Overrride this group 
    '----------------------
    Public MustOverride Property Value() As String

    ' this in now a Token, not Line property.
    Public Property ArgumentName() As String
        Get
            Return m_ArgumentName
        End Get
        Set(ByVal Value As String)
            m_ArgumentName = Value
        End Set
    End Property

    Public Property IsInAttribute() As Boolean
        Get
            Return m_IsInAttribute
        End Get
        Set(ByVal Value As Boolean)
            m_IsInAttribute = Value
        End Set
    End Property

    ''' <summary>
    ''' Only the slot is overwritten. The LogicalLineIndex and collection of t are not set here, so
    ''' t navigates correctly only if they already point to this slot.
    ''' </summary>
    Public Sub ReplaceWithToken(ByVal t As Token)
        Me.LogicalLine.Tokens.Contents(LogicalLineIndex) = t
    End Sub

    Public Property LogicalLineTokenCollection() As LogicalLineTokenCollection
        Get
            Return m_logicalLineTokenCollection
        End Get
        Set(ByVal Value As LogicalLineTokenCollection)
            m_logicalLineTokenCollection = Value
        End Set
    End Property
    Public Property LogicalLineIndex() As Integer
        Get
            Return m_logicalLineIndex
        End Get
        Set(ByVal Value As Integer)
            m_logicalLineIndex = Value
        End Set
    End Property
    ''' <summary>
    ''' Unregisters this token from the project-wide list of identifier references; a token that is
    ''' not in the list is left alone.
    ''' </summary>
    Public Sub RemoveFromIdentifierReferenceTokens()
        If Me.LogicalLine.Project.IdentifierReferenceTokens.Contents.Contains(Me) Then
            Me.LogicalLine.Project.IdentifierReferenceTokens.Contents.Remove(Me)
        End If
    End Sub
    Public Overrides Function IsToken() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Derived from the owning collection's Line, cast to LogicalLine; Nothing when the token is
    ''' unplaced or the collection has no line.
    ''' </summary>
    Public ReadOnly Property LogicalLine() As LogicalLine
        Get
            If IsNothing(LogicalLineTokenCollection) Then
                Return Nothing
            ElseIf IsNothing(LogicalLineTokenCollection.Line) Then
                Return Nothing
            Else
                Return CType(LogicalLineTokenCollection.Line, LogicalLine)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Example: on a line of 4 tokens, the token at index 2 returns index 3, and the token at index
    ''' 3 returns Nothing.
    ''' </summary>
    Public ReadOnly Property NextLogicalToken() As Token
        Get
            If IsNothing(LogicalLineTokenCollection) Then
                Return Nothing
            End If

            ' If this token is not the last Logical Token 
            ' Return the next in the logicalLineTokenCollection.
            If LogicalLineTokenCollection.ContentsCount > LogicalLineIndex + 1 Then
                Return CType(LogicalLineTokenCollection.Contents(LogicalLineIndex + 1), Token)
            Else
                ' Otherwise this is the last LogicalToken, return nothing.
                Return Nothing
            End If
        End Get
    End Property
    Public ReadOnly Property PrevLogicalToken() As Token
        Get
            If IsNothing(LogicalLineTokenCollection) Then
                Return Nothing
            End If

            ' If this token is not the first Logical Token
            ' return the token prior in the logicallineTokenCollection
            If LogicalLineIndex > 0 Then
                Return CType(LogicalLineTokenCollection.Contents(LogicalLineIndex - 1), Token)
            Else
                ' Otherwise this is the first logical token and we return nothing.
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Each of these helpers steps one token at a time and stops with Nothing as soon as a step
    ''' runs off the start, so a token at index 1 gets Nothing here.
    ''' </summary>
    Public Function PrevSecondLogicalToken() As Token
        Dim result As Token = Me.PrevLogicalToken
        If IsNothing(result) Then
            Return Nothing
        End If
        Return result.PrevLogicalToken
    End Function
    Public Function PrevThirdLogicalToken() As Token
        Dim result As Token = Me.PrevLogicalToken
        If IsNothing(result) Then
            Return Nothing
        End If
        result = result.PrevLogicalToken
        If IsNothing(result) Then
            Return Nothing
        End If
        Return result.PrevLogicalToken
    End Function
    Public Function PrevFourthLogicalToken() As Token
        Dim result As Token = Me.PrevLogicalToken
        If IsNothing(result) Then
            Return Nothing
        End If
        result = result.PrevLogicalToken
        If IsNothing(result) Then
            Return Nothing
        End If
        result = result.PrevLogicalToken
        If IsNothing(result) Then
            Return Nothing
        End If
        Return result.PrevLogicalToken
    End Function
    ''' <summary>
    ''' Forward counterparts: from index i, NextThirdLogicalToken returns index i+3, or Nothing if
    ''' the line is shorter.
    ''' </summary>
    Public Function NextSecondLogicalToken() As Token
        Dim result As Token = Me.NextLogicalToken
        If IsNothing(result) Then
            Return Nothing
        End If
        Return result.NextLogicalToken
    End Function
    Public Function NextThirdLogicalToken() As Token
        Dim result As Token = Me.NextLogicalToken
        If IsNothing(result) Then
            Return Nothing
        End If
        result = result.NextLogicalToken
        If IsNothing(result) Then
            Return Nothing
        End If
        Return result.NextLogicalToken
    End Function

    ''' <summary>
    ''' Overwrites the neighbouring slot only when it exists; at the last index nothing happens, and
    ''' the same holds for SetPrevLogicalToken at index 0. The index of t is not updated.
    ''' </summary>
    Public Sub SetNextLogicalToken(ByVal t As Token)
        If Me.LogicalLineTokenCollection.ContentsCount > LogicalLineIndex + 1 Then
            Me.LogicalLineTokenCollection.Contents(LogicalLineIndex + 1) = t
        End If
    End Sub

    Public Sub SetPrevLogicalToken(ByVal t As Token)
        If LogicalLineIndex > 0 Then
            Me.LogicalLineTokenCollection.Contents(LogicalLineIndex - 1) = t
        End If
    End Sub
    Public Overrides Function ToString() As String
        Return Me.Value
    End Function
    Public ReadOnly Property File() As VBFile
        Get
            ' If this token has not been added to a LogicalLineTokenCollection, return Nothing
            If IsNothing(LogicalLine) Then
                Return Nothing
            Else
                ' Otherwise return LogicalLine's File.
                Return LogicalLine.File
            End If
        End Get
    End Property
    Public ReadOnly Property Project() As vbtocs.VBProjectFile
        Get
            ' If this token has not been contained in a File, it can not be contained in a project.
            If IsNothing(File) Then
                Return Nothing
            Else
                Return File.Project
            End If
        End Get
    End Property
    Public Overridable ReadOnly Property ToVB() As String
        Get
            Return Me.Value
        End Get
    End Property
    ''' <summary>
    ''' Default rendering is the token's own text; the qualifier argument is not used here.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return Me.Value
    End Function
    ''' <summary>
    ''' LogicalLine is dereferenced directly, so the token must already be placed on a line.
    ''' </summary>
    Public Overridable Function Description() As String
        Return Me.LogicalLine.Description & vbTab & Value
    End Function

    ''' <summary>
    ''' Walks backwards from the previous token to find the call that this token is an argument of,
    ''' and counts the top-level commas into argNbr, starting at 1. It returns True with routineName
    ''' set only when the first unmatched left paren has an identifier reference before it. Any
    ''' other token before that paren, or reaching the start of the line, returns False and leaves
    ''' routineName unchanged.
    ''' </summary>
    Public Function IsArgumentInCallingRoutine(ByRef argNbr As Integer, ByRef routineName As IdentifierReferenceToken) As Boolean
        Dim parenParenCount As Integer = 0
        Dim callingRoutineArg As Token = PrevLogicalToken
        argNbr = 1
        While Not IsNothing(callingRoutineArg)
            ' parenParenCount is the depth of the nested groups already walked past; commas and
            ' parens inside them are skipped. Example: in F(a, G(b, c), d), called on d, the two
            ' top-level commas give argNbr 3, the comma inside G(...) is ignored, and the walk
            ' stops at the paren after F.
            If callingRoutineArg.IsCommaToken AndAlso parenParenCount = 0 Then
                argNbr += 1
            End If
            If callingRoutineArg.IsLeftParenToken AndAlso parenParenCount = 0 Then
                callingRoutineArg = callingRoutineArg.PrevLogicalToken
                If Not IsNothing(callingRoutineArg) AndAlso callingRoutineArg.IsIdentifierReferenceToken Then
                    routineName = CType(callingRoutineArg, IdentifierReferenceToken)
                    Return True
                Else
                    Return False
                End If
            ElseIf callingRoutineArg.IsLeftParenToken Then
                parenParenCount -= 1
            End If
            ' Walking backwards, a right paren opens a nested group; its matching left paren,
            ' handled in the ElseIf above, closes it.
            If callingRoutineArg.IsRightParenToken Then
                parenParenCount += 1
            End If
            callingRoutineArg = callingRoutineArg.PrevLogicalToken
        End While
        Return False
    End Function
    ''' <summary>
    ''' True only for an identifier whose definition is known and is not a method, when it is
    ''' followed by an empty pair (), as in X(), and is not preceded by New. Any exception is
    ''' reported through HandleException and gives False.
    ''' </summary>
    Public Function SkipNextTwoParenthesisTokens() As Boolean
        Try
            '    'Rules:
            '    ' 1) This function must be called on an IdentifierReferenceToken.
            '    ' 2) The next logical token after this token must be a "("
            '    ' 3) The next to next logical token after this token must be a ")"
            '    ' 4) This IdentifierReferenceToken must not have "new" preceding it.

            ' 1) This function must be called on an IdentifierReferenceToken.
            If Not IsIdentifierReferenceToken() Then
                Return False
            End If

            ' 4) This IdentifierReferenceToken must not have "new" preceding it.
            Dim prev1Token As Token = PrevLogicalToken
            If Not IsNothing(prev1Token) AndAlso prev1Token.IsNewToken Then
                Return False
            End If

            ' This cast cannot fail, because rule 1 already required an IdentifierReferenceToken.
            Dim m_identifierReferenceToken As IdentifierReferenceToken = CType(Me, IdentifierReferenceToken)

            ' chances are if they are not set then we don't fit the next 3 criteria so fail fast.
            If IsNothing(m_identifierReferenceToken.Definition) OrElse m_identifierReferenceToken.Definition.IsMethod() Then
                Return False
            End If
            Dim cur As Token = NextLogicalToken

            ' 2) The next logical token after this token must be a "("
            If IsNothing(cur) OrElse Not cur.IsLeftParenToken() Then
                Return False
            End If

            cur = cur.NextLogicalToken

            ' 3) The next to next logical token after this token must be a ")"
            If IsNothing(cur) OrElse Not cur.IsRightParenToken Then
                Return False
            End If

            Return True
        Catch e As Exception
            HandleException(e)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True when this token follows New and is followed by some token other than a left paren. A
    ''' type name that ends the line has no next token and gives False, as does New Foo(.
    ''' </summary>
    Public Function AddParenthesisAfterNew() As Boolean
        Dim pp As Token = PrevLogicalToken
        If Not IsNothing(pp) AndAlso pp.IsNewToken Then
            Dim np As Token = NextLogicalToken
            If Not IsNothing(np) AndAlso Not np.IsLeftParenToken Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' For an identifier reference followed by '(' whose definition is known, walks the argument
    ''' list. It stores default values for omitted arguments on the separator tokens, numbering
    ''' arguments from zero against the definition's ArgumentDefinitionCollection.
    ''' </summary>
    Public Sub AddOptionalArguments()
        If IsIdentifierReferenceToken() AndAlso Not IsNothing(NextLogicalToken) AndAlso NextLogicalToken.IsLeftParenToken Then
            Dim OptionalArguments As String = Nothing
            Dim m_IdentifierReferenceToken As IdentifierReferenceToken = CType(Me, IdentifierReferenceToken)
            If Not IsNothing(m_IdentifierReferenceToken.Definition) Then
                Dim cur As Token = NextLogicalToken.NextLogicalToken
                Dim argNbr As Integer = 0
                Dim da As ArgumentDefinitionCollection = m_IdentifierReferenceToken.Definition.Arguments

                While Not IsNothing(cur)
                    ' A comma reached at this point starts an empty argument slot, so it receives
                    ' that slot's default. Example: in F(a,,c) the first comma is consumed
                    ' together with a, and the second comma is seen here with argNbr 1, so it gets
                    ' argument 1's default.
                    If cur.IsCommaToken Then
                        CType(cur, CommaToken).OptionalParameters = da.DefaultValueForArgumentNbr(argNbr)
                        cur = cur.NextLogicalToken
                    ElseIf cur.IsRightParenToken Then
                        Exit While
                    Else
                        ' Skips one non-empty argument. Nested parens raise parenParen. A
                        ' top-level comma is consumed and ends the argument. The call's own right
                        ' paren, where parenParen reaches -1, ends it without being consumed, so
                        ' the outer loop sees that paren next.
                        Dim parenParen As Integer = 0
                        While Not IsNothing(cur)
                            If cur.IsLeftParenToken Then
                                parenParen += 1
                            End If
                            If cur.IsRightParenToken Then
                                parenParen -= 1
                                If parenParen = -1 Then
                                    Exit While
                                End If
                            End If
                            If cur.IsCommaToken AndAlso parenParen = 0 Then
                                cur = cur.NextLogicalToken
                                Exit While
                            End If
                            cur = cur.NextLogicalToken
                        End While
                    End If
                    argNbr += 1
                End While
                ' argNbr is now the number of argument slots written: F(a) ends with 1 and F(a,,c)
                ' with 3. The closing paren stores DefaultValuesFromArgumentNumber for that count.
                OptionalArguments = da.DefaultValuesFromArgumentNumber(argNbr)
                If cur.IsRightParenToken Then
                    CType(cur, RightParenToken).OptionalParameters = OptionalArguments
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' True when the owning line is any of the listed line kinds; the token must be placed on a
    ''' line, because l is not checked for Nothing.
    ''' </summary>
    Public Function IsInBooleanLine() As Boolean
        'Is Line or should Identifier reference other ident define.
        Dim l As LogicalLine = LogicalLine
        If l.IsIfThenLine OrElse _
           l.IsDoLine OrElse _
           l.IsElseIfLine OrElse _
           l.IsWhileLine OrElse _
           l.IsLoopLine OrElse _
           l.IsReturnLine OrElse _
           l.IsSimpleIfThenLine Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' For Me, MyBase or MyClass followed by '(', marks that paren and its matching right paren
    ''' ForArray; nothing is marked when no matching paren is found.
    ''' </summary>
    Public Sub ProcessMeWithParenthesis()
        If IsMeToken() OrElse Me.IsMyBaseToken OrElse Me.IsMyClassToken Then
            Dim t As Token = NextLogicalToken
            If IsNothing(t) Then
                Exit Sub
            End If

            If t.IsLeftParenToken Then
                Dim leftToken As LeftParenToken = CType(t, LeftParenToken)
                Dim rightToken As RightParenToken = leftToken.MatchingRightParenToken
                If IsNothing(rightToken) Then
                    Exit Sub
                End If
                leftToken.ForArray = True
                rightToken.ForArray = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts two tokens after New, skipping the type name, and scans forward while collecting
    ''' every paren. If an array-start token appears at depth zero before another top-level New or
    ''' an array-end token, all collected parens are marked ForArray. Example: New Integer(3)
    ''' followed by an array start: the scan begins at '(', collects '(' and ')', then finds the
    ''' array start at depth 0 and marks both parens.
    ''' </summary>
    Public Sub ProcessNewWithArrayInitializer()
        If Not IsNewToken() Then Exit Sub
        Dim t As Token = NextLogicalToken
        If IsNothing(t) Then Exit Sub
        t = t.NextLogicalToken
        If IsNothing(t) Then Exit Sub

        Dim parenLevel As Integer = 0
        Dim parens As ArrayList = New ArrayList

        While Not IsNothing(t)
            If t.IsParenthesisToken() Then
                ' Depth is counted from the scan start, so a right paren that closes an earlier
                ' group drives it negative. At that point array starts, New and array ends are no
                ' longer acted on.
                If t.IsLeftParenToken() Then parenLevel += 1 Else parenLevel -= 1
                parens.Add(t)

            ElseIf t.IsNewToken AndAlso parenLevel = 0 Then
                Exit While

            ElseIf t.IsArrayStartToken AndAlso parenLevel = 0 Then
                'found an array initialization behind nearby parens -- mark them as arrays
                For Each p As ParenthesisToken In parens
                    p.ForArray = True
                Next
                Exit While

            ElseIf t.IsArrayEndToken AndAlso parenLevel = 0 Then
                'possible end of an array initialization behind in the array -- stop
                Exit While
            End If
            t = t.NextLogicalToken
        End While
    End Sub

    ''' <summary>
    ''' Scans the line from its first token and tracks paren depth until it reaches this token.
    ''' Example: in F(a, b) = c, the tokens a and b are at depth 1 and give True, while c at depth 0
    ''' gives False. A token not found on the line, or any exception, gives False.
    ''' </summary>
    Public Function IsInArgument() As Boolean   'includes left and right parens
        Try
            Dim level As Integer = 0
            Dim t As Token

            ' Every paren before this token has already been counted by the time it is reached, so
            ' level is this token's nesting depth.
            For Each t In LogicalLine.Tokens.Contents
                If t.IsLeftParenToken Then
                    level += 1
                ElseIf t.IsRightParenToken Then
                    level -= 1
                ElseIf t Is Me Then
                    'we should have all the parentheses pushed before we get here
                    If level = 0 Then
                        Return False
                    Else
                        Return True
                    End If
                End If
            Next
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Matches Not X Is Nothing where X is exactly one token: this token must be Not, the token
    ''' after X must be Is, and the one after that must be Nothing. An operand of more than one
    ''' token does not match.
    ''' </summary>
    Public Function IsNotIsNothingPattern() As Boolean
        If Not IsNotToken() Then
            Return False
        End If

        Dim p1 As Token = NextLogicalToken
        If p1 Is Nothing Then
            Return False
        End If

        Dim p2 As Token = p1.NextLogicalToken
        If p2 Is Nothing Then
            Return False
        End If

        If Not p2.IsIsToken Then
            Return False
        End If

        p2 = p2.NextLogicalToken
        If p2 Is Nothing Then
            Return False
        End If

        If Not p2.IsNothingToken Then
            Return False
        End If
        Return True

    End Function
    ''' <summary>
    ''' Matches Not (X) Is Nothing with exactly one token inside the parentheses, checked position
    ''' by position from this Not: '(', any token, ')', Is, Nothing.
    ''' </summary>
    Public Function IsParenNotIsNothingPattern() As Boolean  'should be applied on left token
        If Not IsNotToken() Then
            Return False
        End If

        Dim p1 As Token = NextLogicalToken
        If p1 Is Nothing Then
            Return False
        End If

        If Not p1.IsLeftParenToken Then
            Return False
        End If

        Dim p2 As Token = p1.NextLogicalToken
        If p2 Is Nothing Then
            Return False
        End If

        Dim p3 As Token = p2.NextLogicalToken
        If p3 Is Nothing Then
            Return False
        End If

        If Not p3.IsRightParenToken Then
            Return False
        End If

        Dim p4 As Token = p3.NextLogicalToken
        If p4 Is Nothing Then
            Return False
        End If

        If Not p4.IsIsToken Then
            Return False
        End If

        Dim p5 As Token = p4.NextLogicalToken
        If p5 Is Nothing Then
            Return False
        End If

        If Not p5.IsNothingToken Then
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Matches Not X = where X is a single token and at least one token follows the equals sign;
    ''' the right-hand side itself is not inspected.
    ''' </summary>
    Public Function IsNotXEqualYPattern() As Boolean
        If Not IsNotToken Then
            Return False
        End If

        Dim p1 As Token = NextLogicalToken
        If p1 Is Nothing Then
            Return False
        End If

        Dim p2 As Token = p1.NextLogicalToken
        If p2 Is Nothing Then
            Return False
        End If

        If Not p2.IsEqualsToken Then
            Return False
        End If

        p2 = p2.NextLogicalToken
        If p2 Is Nothing Then
            Return False
        End If
        Return True
    End Function 'Used to identifies pattern: not [A] = [B]
    ''' <summary>
    ''' Matches X Is Y = False, where X is this identifier reference and Y is any single token; each
    ''' position is checked for Nothing before its kind is tested.
    ''' </summary>
    Public Function IsAIsBEqualsFalsePattern() As Boolean
        'Called on left most token
        If Not IsIdentifierReferenceToken() Then
            Return False
        End If

        Dim p1 As Token = NextLogicalToken
        If p1 Is Nothing Then
            Return False
        End If

        If Not p1.IsIsToken Then
            Return False
        End If

        Dim p2 As Token = p1.NextLogicalToken
        If p2 Is Nothing Then
            Return False
        End If
        Dim p3 As Token = p2.NextLogicalToken
        If p3 Is Nothing Then
            Return False
        End If

        If Not p3.IsEqualsToken Then
            Return False
        End If

        Dim p4 As Token = p3.NextLogicalToken
        If p4 Is Nothing Then
            Return False
        End If

        If p4.IsFalseToken Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' True for an integer token, or for an identifier whose definition is a variable declared as
    ''' Integer or Int32, compared case-insensitively. A failed cast or a missing type while reading
    ''' the declaration gives False.
    ''' </summary>
    Public Function IsInteger() As Boolean
        If IsIntegerToken() Then
            Return True
        End If
        If IsIdentifierReferenceToken() Then
            Dim iReferenceToken As IdentifierReferenceToken = CType(Me, IdentifierReferenceToken)

            If Not IsNothing(iReferenceToken.Definition) AndAlso iReferenceToken.Definition.IsVariableNameToken Then
                Dim variableToken As VariableConstantNameToken = CType(iReferenceToken.Definition, VariableNameToken)

                Try
                    Dim iTypeString As String = CType(variableToken.Definition.Type, vbtocs.TypeNameToken).Value
                    If iTypeString.ToUpper = "INTEGER" Or iTypeString.ToUpper = "INT32" Then ' Short is 16 bits not 32
                        Return True
                    End If
                Catch
                    Return False
                End Try
            End If
        End If
    End Function
    ''' <summary>
    ''' True for a string token, a CStr token, or an identifier whose resolved Type renders in the
    ''' target language as String or System.String, compared case-insensitively. Exceptions are
    ''' reported through HandleException and give False.
    ''' </summary>
    Public Function IsStringType() As Boolean
        Try
            If IsStringToken() Then
                Return True
            End If
            If IsIdentifierReferenceToken() Then
                Dim ir As IdentifierReferenceToken = CType(Me, IdentifierReferenceToken)
                If Not ir.Type Is Nothing Then
                    If ir.Type.ToTargetLanguage.ToUpper = "STRING" OrElse ir.Type.ToTargetLanguage.ToUpper = "SYSTEM.STRING" Then   'convert should handle this
                        Return True
                    End If
                End If
            End If
            If IsCStrToken() Then
                Return True
            End If
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' True when this token is followed by '(', then a string-typed token, then either ')' directly
    ''' or a nested group that ends just before the outer ')'. Example: F(s) matches, and so does
    ''' F(s(1)) when s is string-typed. A missing neighbour raises an exception, which the Catch
    ''' turns into False.
    ''' </summary>
    Public Function HasOneStringArgument() As Boolean
        Try
            Dim LeftParentoken As Token = NextLogicalToken
            If Not LeftParentoken.IsLeftParenToken Then  '"(" must be next
                Return False
            End If
            Dim argument As Token = LeftParentoken.NextLogicalToken
            If Not argument.IsStringType Then
                Return False
            End If
            If argument.NextLogicalToken.IsRightParenToken Then
                Return True
            End If
            If argument.NextLogicalToken.IsLeftParenToken Then
                Dim p As LeftParenToken = CType(argument.NextLogicalToken, LeftParenToken)
                ' The inner group's ')' at index k must be followed directly by the outer ')' at
                ' index k+1, so F(s(1) & t) does not match.
                If p.MatchingRightParenToken.LogicalLineIndex + 1 = CType(LeftParentoken, LeftParenToken).MatchingRightParenToken.LogicalLineIndex Then
                    Return True
                End If
            End If
            Return False
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The same shape test as HasOneStringArgument without the type check: '(' then one token then
    ''' ')', or one token plus a nested group that ends right before the outer ')'.
    ''' </summary>
    Public Function HasOneArgument() As Boolean
        Try
            Dim parents As Token = NextLogicalToken
            If Not parents.IsLeftParenToken Then
                Return False
            End If
            Dim argument As Token = parents.NextLogicalToken
            If argument.NextLogicalToken.IsRightParenToken Then
                Return True
            End If
            If argument.NextLogicalToken.IsLeftParenToken Then
                Dim p As LeftParenToken = CType(argument.NextLogicalToken, LeftParenToken)
                If p.MatchingRightParenToken.LogicalLineIndex + 1 = CType(parents, LeftParenToken).MatchingRightParenToken.LogicalLineIndex Then
                    Return True
                End If
            End If
            Return False
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Starting from an identifier reference, skips any chain of parenthesised groups, such as
    ''' x(1)(2), to reach an IsNot token. It returns "(" when IsNot is followed by Nothing and "!("
    ''' otherwise. Any other token, an unmatched paren or the end of the line gives an empty string.
    ''' </summary>
    Public Function LeftParenPhraseBeforeIsNot() As String
        Try
            If IsIdentifierReferenceToken() Then
                Dim p As Token = NextLogicalToken
                If p Is Nothing Then
                    GoTo bail
                End If
                Do
                    If p.IsIsNotToken Then  'could be is [something]
                        p = p.NextLogicalToken  'this will be left paren or [something]

                        If p Is Nothing Then
                            GoTo bail
                        End If
                        If p.IsNothingToken Then
                            Return "("
                        Else
                            Return "!("
                        End If
                    ElseIf Not p.IsLeftParenToken Then  'we are not looking at either
                        GoTo bail
                    End If
                    ' Jumps over the whole group by way of its matching right paren, so parens
                    ' nested inside it are never examined.
                    p = CType(p, LeftParenToken).MatchingRightParenToken
                    If p Is Nothing Then
                        GoTo bail
                    End If
                    p = p.NextLogicalToken
                Loop While Not p Is Nothing
            End If
bail:
            Return ""
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

#End Region
#End Region
End Class
