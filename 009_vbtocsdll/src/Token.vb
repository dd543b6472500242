''' <summary>
''' Base for every token of a logical line. A token knows its place only through its collection and
''' LogicalLineIndex, so neighbour lookups are right only while the index matches its actual slot.
''' </summary>
Public MustInherit Class Token
  Inherits VBConverterObject

    Public MustOverride Property Value() As String

    Protected Sub New()
    End Sub
    ''' <summary>
    ''' Taking a slot index means replacing whatever token already sits there. The old token is
    ''' dropped from the project's identifier references and this one takes its place. An index at
    ''' or past the end of the collection leaves the collection untouched.
    ''' </summary>
    Protected Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer, isInAttribute As Boolean)
        Me.LogicalLineTokenCollection = logicalLineTokenCollection
        Me.LogicalLineIndex = logicalLineIndex
        Me.IsInAttribute = isInAttribute

        If LogicalLine.Tokens.ContentsCount > Me.LogicalLineIndex Then
            DirectCast(LogicalLine.Tokens.Contents(Me.LogicalLineIndex), Token).RemoveFromIdentifierReferenceTokens()
            LogicalLine.Tokens.Contents(Me.LogicalLineIndex) = Me
        End If
    End Sub

    Private m_ArgumentName As String
    Public Property ArgumentName() As String
        Get
            Return m_ArgumentName
        End Get
        Set(value As String)
            m_ArgumentName = value
        End Set
    End Property

    Private m_IsInAttribute As Boolean
    Public Property IsInAttribute() As Boolean
        Get
            Return m_IsInAttribute
        End Get
        Set(value As Boolean)
            m_IsInAttribute = value
        End Set
    End Property

    ' Replace me with another token
    Public Sub ReplaceWithToken(t As Token)
        ' Only the slot changes. t keeps its own LogicalLineIndex and collection, and the
        ' displaced token stays in the project's identifier references.
        LogicalLine.Tokens.Contents(LogicalLineIndex) = t
    End Sub

    Private m_logicalLineTokenCollection As LogicalLineTokenCollection
    Public Property LogicalLineTokenCollection() As LogicalLineTokenCollection
        Get
            Return m_logicalLineTokenCollection
        End Get
        Set
            m_logicalLineTokenCollection = Value
        End Set
    End Property

    Private m_logicalLineIndex As Integer
    Public Property LogicalLineIndex() As Integer
        Get
            Return m_logicalLineIndex
        End Get
        Set
            m_logicalLineIndex = Value
        End Set
    End Property

    Public Sub RemoveFromIdentifierReferenceTokens()
        If LogicalLine.Project.IdentifierReferenceTokens.Contents.Contains(Me) Then
            LogicalLine.Project.IdentifierReferenceTokens.Contents.Remove(Me)
        End If
    End Sub

    Public Overrides Function IsToken() As Boolean
  Return True
End Function

    Public ReadOnly Property LogicalLine() As LogicalLine    
    Get
        If IsNothing(LogicalLineTokenCollection) Then Return Nothing
        If IsNothing(LogicalLineTokenCollection.Line) Then Return Nothing
        Return DirectCast(LogicalLineTokenCollection.Line, LogicalLine)
    End Get
End Property

    Public ReadOnly Property NextLogicalToken() As Token
        Get
            If IsNothing(LogicalLineTokenCollection) Then Return Nothing
            If LogicalLineTokenCollection.ContentsCount > LogicalLineIndex + 1 Then
                Return DirectCast(LogicalLineTokenCollection.Contents(LogicalLineIndex + 1), Token)
            End If
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property PrevLogicalToken() As Token
        Get
            If IsNothing(LogicalLineTokenCollection) Then Return Nothing
            If LogicalLineIndex > 0 Then
                Return DirectCast(LogicalLineTokenCollection.Contents(LogicalLineIndex - 1), Token)
            End If
            Return Nothing
        End Get
    End Property

    Public Function PrevSecondLogicalToken() As Token
        ' Each step stops at the start of the line and gives Nothing.
        Dim pt As Token = PrevLogicalToken
        If IsNothing(pt) Then Return Nothing
        Return pt.PrevLogicalToken
    End Function
    Public Function PrevThirdLogicalToken() As Token
        Dim pt As Token = PrevLogicalToken
        If IsNothing(pt) Then Return Nothing
        pt = pt.PrevLogicalToken
        If IsNothing(pt) Then Return Nothing
        Return pt.PrevLogicalToken
    End Function
    Public Function PrevFourthLogicalToken() As Token
        Dim pt As Token = PrevLogicalToken
        If IsNothing(pt) Then Return Nothing
        pt = pt.PrevLogicalToken
        If IsNothing(pt) Then Return Nothing
        pt = pt.PrevLogicalToken
        If IsNothing(pt) Then Return Nothing
        Return pt.PrevLogicalToken
    End Function
    Public Function NextSecondLogicalToken() As Token
        Dim pt As Token = NextLogicalToken
        If IsNothing(pt) Then Return Nothing
        Return pt.NextLogicalToken
    End Function
    Public Function NextThirdLogicalToken() As Token
      Dim pt As Token = NextLogicalToken
      If IsNothing(pt) Then Return Nothing
      pt = pt.NextLogicalToken
      If IsNothing(pt) Then Return Nothing
      Return pt.NextLogicalToken
    End Function

    ''' <summary>
    ''' Nothing is written at the end of the line, and t's LogicalLineIndex is not updated.
    ''' </summary>
    Public Sub SetNextLogicalToken(t As Token)
        If LogicalLineTokenCollection.ContentsCount > LogicalLineIndex + 1 Then
            LogicalLineTokenCollection.Contents(LogicalLineIndex + 1) = t
        End If
    End Sub

    ''' <summary>
    ''' Nothing is written at the start of the line, and t's LogicalLineIndex is not updated.
    ''' </summary>
    Public Sub SetPrevLogicalToken(t As Token)
        If LogicalLineIndex > 0 Then
            LogicalLineTokenCollection.Contents(LogicalLineIndex - 1) = t
        End If
    End Sub

    Public Overrides Function ToString() As String
        Return Value
    End Function

    Public ReadOnly Property File() As VBFile
    Get
        If IsNothing(LogicalLine) Then Return Nothing
        Return LogicalLine.File
    End Get
End Property

    Public ReadOnly Property Project() As VBProjectFile
        Get
            If IsNothing(File) Then Return Nothing
            Return File.Project
        End Get
    End Property

    Public Overridable ReadOnly Property ToVB() As String
        Get
            Return Value
        End Get
    End Property
  Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return Value
    End Function
    Public Overridable Function Description() As String
  ' Needs the token to belong to a line, since LogicalLine is not checked.
  Return LogicalLine.Description & vbTab & Value
End Function

  Public Function IsArgumentInCallingRoutine(ByRef argNbr As Integer, ByRef routineName As IdentifierReferenceToken) As Boolean
    'Return True if this Token is an argument of a calling routine & set argNbr to the arg number
    'If TRUE, set RoutineName to the IdentifierReferenceToken for the routine name (if available)
    Dim t As Token
    Dim parens As Integer = 0
    t = PrevLogicalToken
    ' argNbr is changed even when False is returned. routineName is set only on True.
    argNbr = 1
    While Not IsNothing(t)
      ' Walking backwards, a right paren opens a nested group and a left paren closes it, so only
      ' commas at depth 0 are counted. From d in Foo(a, Bar(b, c), d) this gives argNbr 3 and
      ' routineName Foo.
      If t.IsCommaToken AndAlso parens = 0 Then argNbr += 1 'count the number of args so far
      If t.IsLeftParenToken AndAlso parens = 0 Then
        'We reached the enclosing paren - if prev token is an IdentifierReference, this is the method name
        t = t.PrevLogicalToken
        If Not IsNothing(t) AndAlso t.IsIdentifierReferenceToken Then
          routineName = DirectCast(t, IdentifierReferenceToken)
          Return True
        Else
          Return False
        End If
      End If
      If t.IsLeftParenToken Then parens -= 1
      If t.IsRightParenToken Then parens += 1
      t = t.PrevLogicalToken
    End While

    Return False 'If enclosing left paren not found then we definitely are not an argument of anything
  End Function
  Public Function SkipNextTwoParenthesisTokens() As Boolean
    'Check for <Identifier-reference>() - i.e. call to method with define parameterless params
    '  - Next token already confirmed to be LeftParen) 
    'If method invocation return True & point to the last token in the line - right Paren
    '  else return False
    'BEWARE - SHOULD NOT BE NECESSARY TO CALL WITH NON_IDENTIFIER TOKEN

    Try
      If Not IsIdentifierReferenceToken() Then
        Return False
      End If

      'If we are the token after the New token, return false
      Dim t As Token = PrevLogicalToken
      ' An identifier right after New is a type being constructed, not a call.
      If Not IsNothing(t) AndAlso t.IsNewToken() Then
        Return False
      End If

      Dim irt As IdentifierReferenceToken = DirectCast(Me, IdentifierReferenceToken)
      ' True only for an identifier whose definition is known and is not a method, followed
      ' directly by (). With no definition the result is False.
      If Not IsNothing(irt.Definition) AndAlso Not irt.Definition.IsMethod Then
        t = NextLogicalToken 'Should be a left paren - confirmed in calling subroutine
        If Not IsNothing(t) AndAlso t.IsLeftParenToken Then
          t = t.NextLogicalToken
          If Not IsNothing(t) AndAlso t.IsRightParenToken Then
            Return True 'If our next two tokens are parens then this is the shift to use method w/o params
          End If
        End If
      End If

      Return False

    Catch ex As Exception
      HandleException(ex)
      Return False
    End Try

  End Function
  Public Function AddParenthesisAfterNew() As Boolean
    Dim t As Token = PrevLogicalToken
    'If prev token is "New" AndAlso next token is not a parenthesis then we need to add parentheses
    If Not t Is Nothing AndAlso t.IsNewToken Then
      t = NextLogicalToken
      If t Is Nothing OrElse Not t.IsLeftParenToken Then
        Return True
      End If
    End If
    Return False
  End Function

  Public Sub AddOptionalArguments()
    'If this is a method call AndAlso not all parameters are specified AndAlso we have default values
    '  then add the default values for the non-specified parameters
    If IsIdentifierReferenceToken() AndAlso Not IsNothing(NextLogicalToken) _
       AndAlso NextLogicalToken.IsLeftParenToken() Then

      Dim irt As IdentifierReferenceToken = DirectCast(Me, IdentifierReferenceToken)
      If Not IsNothing(irt.Definition) Then
        'Find the comma that marks the beginning of the arg list for which we need default values
        '  commas could be here because of nested parens
        Dim t As Token = NextLogicalToken.NextLogicalToken
        Dim argNbr As Integer = 0
        Dim args As ArgumentDefinitionCollection = irt.Definition.Arguments
        While Not IsNothing(t)
          If t.IsCommaToken Then
            ' A comma reached here always follows an empty argument, because non-empty arguments
            ' are skipped below together with their trailing comma. It gets the default for that
            ' empty argument. In Foo(a, , c) the second comma arrives with argNbr 1 and receives
            ' the default of argument 1.
            DirectCast(t, CommaToken).OptionalParameters = args.DefaultValueForArgumentNbr(argNbr)
            t = t.NextLogicalToken
          ElseIf t.IsRightParenToken() Then
            Exit While 'We are at the end of the args without any missing args
          Else 'Skip nested parenthetical expressions
            Dim parenCount As Integer = 0
            While Not IsNothing(t)
              If t.IsLeftParenToken Then parenCount += 1
              If t.IsRightParenToken Then
                parenCount -= 1
                ' -1 means this is the call's own closing paren. t stays on it so the outer loop
                ' sees it and stops.
                If parenCount = -1 Then Exit While 'We exited this nest
              End If
              If t.IsCommaToken AndAlso parenCount = 0 Then
                t = t.NextLogicalToken 'Skip token after comma b/c we processed it & the comma
                Exit While
              End If
              t = t.NextLogicalToken
            End While
          End If
          argNbr += 1
        End While
        ' argNbr now counts the arguments written, so the defaults start there. For Foo(a, b)
        ' against three parameters, the loop stops on the right paren with argNbr 2, and that
        ' paren gets the defaults from argument 2 on. Foo() gives argNbr 0.
        Dim s As String = args.DefaultValuesFromArgumentNumber(argNbr)
        ' Requires the closing paren on this logical line. If the walk ran off the end, t is
        ' Nothing here.
        If t.IsRightParenToken Then
            DirectCast(t, RightParenToken).OptionalParameters = s
        End If
      End If

    End If
  End Sub
  Public Function IsInBooleanLine() As Boolean
    ' LogicalLine is used without a check, so the token must belong to a line.
    With LogicalLine
      If .IsIfThenLine OrElse .IsDoLine OrElse .IsElseIfLine OrElse
           .IsWhileLine OrElse .IsLoopLine OrElse .IsReturnLine OrElse .IsSimpleIfThenLine Then
        Return True
      End If
    End With

    Return False
  End Function

  Public Sub ProcessMeWithParenthesis()
    'If this token is Me & the next token is Left Paren & the matching Right paren is the last token in the Logical Line
    '  then change both parens to array parenthesis
    If IsMeToken() OrElse IsMyBaseToken() OrElse IsMyClassToken() Then

      ' The position of the matching right paren in the line is not checked. Any Me, MyBase or
      ' MyClass followed by a paren that has a match gets both parens marked for array use.
      Dim t As Token = NextLogicalToken()
      If IsNothing(t) Then Return
      If t.IsLeftParenToken() Then
        Dim lp As LeftParenToken = DirectCast(t, LeftParenToken)
        Dim rp As RightParenToken = lp.MatchingRightParenToken()
        If IsNothing(rp) Then Return
        lp.ForArray = True
        rp.ForArray() = True
      End If

    End If
  End Sub
  Public Sub ProcessNewWithArrayInitializer()
    'If New token found AndAlso its next token is a left paren then
    '  scan forward for the matching Right paren
    '  make all parens in between left parens Array parens
    If Not IsNewToken() Then Return
    Dim t As Token = NextLogicalToken
    If IsNothing(t) Then Return
    ' Starts two tokens after New, past the type name. Parens are collected until one of two
    ' things happens at depth 0: another New or an array end stops the scan, or an array start
    ' marks every collected paren for array use. New Integer() {1, 2} marks both parens; New
    ' Foo(1) with no brace marks none.
    t = t.NextLogicalToken
    If IsNothing(t) Then Return
    Dim netParens As Integer = 0 'net - because of nested parens in the initializer
    Dim newParens As System.Collections.ArrayList = New System.Collections.ArrayList

    While Not IsNothing(t)
      If t.IsParenthesisToken Then
        If t.IsLeftParenToken Then netParens += 1 Else netParens -= 1
        newParens.Add(t)
      ElseIf t.IsNewToken AndAlso netParens = 0 Then 'prevents in sequence new arrays from wiping out each others parens
        ' Stopping at a New at depth 0 keeps the parens of a following array creation out of this
        ' list.
        Exit While
      ElseIf t.IsArrayStartToken AndAlso netParens = 0 Then
        For Each p As ParenthesisToken In newParens
          p.ForArray = True
        Next
        Exit While
      ElseIf t.IsArrayEndToken AndAlso netParens = 0 Then
        Exit While
      End If
      t = t.NextLogicalToken
    End While

  End Sub
  Public Function IsInArgument() As Boolean
    'This is called by the token to determine if itis inside an argument list.  This is aa more expensive test than a simple test
    '  of the parens, but it handles errors because the errors may have caused unmatched parens.
    Try
      'Go to beginning of the line and walk forward until I am encountered...with comma's acting as end of arg marks
      Dim netParens As Integer = 0 'net - because of nested parens in the initializer
      ' Counts raw parens from the start of the line instead of using matched pairs. Any nonzero
      ' net count before this token gives True, including a negative count from unmatched right
      ' parens. A missing line ends in the Catch and gives False.
      For Each t As Token In LogicalLine.Tokens.Contents
        If t.IsLeftParenToken Then
          netParens += 1
        ElseIf t.IsRightParenToken() Then
          netParens -= 1
        ElseIf t Is Me Then
          If netParens = 0 Then Return False
          Return True
        End If
      Next
      Return False
    Catch ex As Exception
      Return False
    End Try

  End Function

  Public Function IsNotIsNothingPattern() As Boolean
    'Match: Not x Is Nothing
    If Not IsNotToken() Then Return False
    ' x must be exactly one token. A longer expression does not match.
    Dim t As Token = NextLogicalToken
    If t Is Nothing Then Return False
    t = t.NextLogicalToken
    If t Is Nothing Then Return False
    If Not t.IsIsToken Then Return False
    t = t.NextLogicalToken
    If t Is Nothing Then Return False
    If Not t.IsNothingToken Then Return False
    Return True
  End Function
  Public Function IsParenNotIsNothingPattern() As Boolean
    'Match: Not (x) Is Nothing
    If Not IsNotToken() Then Return False
    ' The parentheses must enclose exactly one token.
    Dim t As Token = NextLogicalToken
    If t Is Nothing Then Return False
    If Not t.IsLeftParenToken Then Return False
    t = t.NextLogicalToken
    If t Is Nothing Then Return False
    t = t.NextLogicalToken
    If t Is Nothing Then Return False
    If Not t.IsRightParenToken Then Return False
    t = t.NextLogicalToken
    If t Is Nothing Then Return False
    If Not t.IsIsToken Then Return False
    t = t.NextLogicalToken
    If t Is Nothing Then Return False
    If Not t.IsNothingToken Then Return False
    Return True
  End Function

  Public Function IsNotXEqualYPattern() As Boolean
    'Match: Not x =
    If Not IsNotToken() Then Return False
    ' x must be one token, and at least one token must follow the equals sign.
    Dim t As Token = NextLogicalToken
    If t Is Nothing Then Return False
    t = t.NextLogicalToken
    If t Is Nothing Then Return False
    If Not t.IsEqualsToken Then Return False
    t = t.NextLogicalToken
    If t Is Nothing Then Return False

    Return True
  End Function

  Public Function IsAIsBEqualsFalsePattern() As Boolean
    'Match: A Is B = False
    If Not IsIdentifierReferenceToken() Then Return False
    ' B must be exactly one token.
    Dim t As Token = NextLogicalToken
    If t Is Nothing Then Return False
    If Not t.IsIsToken Then Return False
    t = t.NextLogicalToken
    If t Is Nothing Then Return False
    t = t.NextLogicalToken
    If t Is Nothing Then Return False
    If Not t.IsEqualsToken Then Return False
    t = t.NextLogicalToken
    If t Is Nothing Then Return False
    If t.IsFalseToken Then Return True Else Return False
  End Function

  Public Function IsInteger() As Boolean
    'Return True if the token is an Integer  - either IntergerToken or the type of this IrefToken is Integer
    If IsIntegerToken() Then Return True
    If Not IsIdentifierReferenceToken() Then Return False

    Dim irt As IdentifierReferenceToken = DirectCast(Me, IdentifierReferenceToken)
    'BEWARE - Once you get past the routine & class name & module name the rest can be types w/o Definitions
    If Not IsNothing(irt.Definition) AndAlso irt.Definition.IsVariableNameToken() Then
      Dim vt As VariableConstantNameToken = DirectCast(irt.Definition, VariableNameToken)
      Try
        Dim s As String = DirectCast(vt.Definition.Type, TypeNameToken).Value
        ' Compares the declared type's text, so Integer and Int32 match in any case but
        ' System.Int32 does not. A failed cast or missing type gives False. A definition that is
        ' not a variable falls off the end, which returns False.
        If s.ToUpper = "INTEGER" Or s.ToUpper = "INT32" Then Return True
      Catch
        Return False
      End Try
    End If

  End Function

  Public Function IsStringType() As Boolean
    Try
      If IsStringToken() Then Return True
      If IsIdentifierReferenceToken() Then
        Dim irt As IdentifierReferenceToken = DirectCast(Me, IdentifierReferenceToken)
        'BEWARE - Once you get past the routine & class name & module name the rest can be types w/o Definitions
        If Not (irt.Type Is Nothing) Then
          ' The type is compared by its target-language text, so string and System.String both
          ' match in any case.
          If irt.Type.ToTargetLanguage().ToUpper = "STRING" OrElse irt.Type.ToTargetLanguage().ToUpper = "SYSTEM.STRING" Then Return True
        End If
      End If

      ' A CStr conversion counts as producing a string.
      If IsCStrToken() Then Return True

      Return False

    Catch ex As Exception
      HandleException(ex)
      Return False

    End Try

  End Function
  Public Function HasOneStringArgument() As Boolean
    Try
      'Check if the next pattern is (~a|(~b))
      'Token is either String or another LeftParen)
      Dim t As Token = NextLogicalToken
      ' A missing token makes a call below throw, and the Catch turns that into False. Matches (s)
      ' and (s(...)) where the inner group's right paren sits directly before the outer one, e.g.
      ' Foo(name(1)).
      If Not t.IsLeftParenToken Then Return False 'BEWARE - change to check for arguments & not params
      Dim t2 As Token = t.NextLogicalToken
      If Not t2.IsStringType Then Return False
      If t2.NextLogicalToken.IsRightParenToken Then Return True 'This is if arg is a String
      If t2.NextLogicalToken.IsLeftParenToken Then
        Dim lp As LeftParenToken = DirectCast(t2.NextLogicalToken, LeftParenToken)
        If lp.MatchingRightParenToken.LogicalLineIndex + 1 = DirectCast(t, LeftParenToken).MatchingRightParenToken.LogicalLineIndex Then

          Return True
        End If
      End If
      Return False
    Catch
      Return False
    End Try
  End Function

  Public Function HasOneArgument() As Boolean
    Try
      'Check if the next pattern is (~a|(~b))
      Dim t As Token = NextLogicalToken
      ' Same shape as HasOneStringArgument without the string test: (x), or (x(...)) ending right
      ' before the outer paren.
      If Not t.IsLeftParenToken Then Return False 'BEWARE
      Dim t2 As Token = t.NextLogicalToken
      If t2.NextLogicalToken.IsRightParenToken Then Return True
      If t2.NextLogicalToken.IsLeftParenToken Then
        Dim lp As LeftParenToken = DirectCast(t2.NextLogicalToken, LeftParenToken)
        If lp.MatchingRightParenToken.LogicalLineIndex + 1 = DirectCast(t, LeftParenToken).MatchingRightParenToken.LogicalLineIndex Then
          Return True
        End If
      End If
      Return False
    Catch
      Return False
    End Try
  End Function

  Public Function LeftParenPhraseBeforeIsNot() As String
    Try
      ' find the next "is not" and prepend a left paren
      If IsIdentifierReferenceToken() Then
        ' Skips whole parenthesised groups after the identifier, and the first IsNot decides the
        ' result. a(1) IsNot Nothing gives "(", and a IsNot b gives "!(". Any other token reached
        ' first gives "".
        Dim t As Token = NextLogicalToken
        If Not t Is Nothing Then
          Do
            If t.IsIsNotToken() Then
              t = t.NextLogicalToken
              If t Is Nothing Then Exit Do
              If t.IsNothingToken Then
                Return "("
              Else
                Return "!("
              End If

            ElseIf t.IsLeftParenToken Then
              t = (DirectCast(t, LeftParenToken)).MatchingRightParenToken
              If t Is Nothing Then Exit Do
              t = t.NextLogicalToken

            Else
              Exit Do
            End If
          Loop While Not t Is Nothing
        End If
      End If
      Return ""
    Catch ex As Exception
      HandleException(ex)
      Return ""
    End Try
  End Function
End Class


Public NotInheritable Class TokenClassifier
  Inherits Classifier


  ''' <summary>
  ''' Checks run in a fixed order and the first match wins: blank, keyword, decimal, integer, hex,
  ''' octal, date, floating point, character suffix, name after Of, then identifier. Moving a
  ''' numeric check can change how text that fits more than one form is classified.
  ''' </summary>
  Public Shared ReadOnly Property Classify(ByVal undefinedToken As UndefinedToken) As Token
  Get
    Dim t As Token
    Dim tut As UndefinedToken = undefinedToken

    '--- Begin check for Blank Token --- 
    If tut.Value.Length = 0 Then
      ' Empty text becomes a BlankToken before any keyword lookup.
      Return New BlankToken(tut.LogicalLineTokenCollection, tut.LogicalLineIndex, tut.IsInAttribute)
    End If
    '--- End check for Blank Token ---

    '--- Begin check for Keywords ---
    If Keywords.Contains(tut.Value.ToUpper) Then
      ' Built through its parameterless constructor. So, unlike the other branches, the collection
      ' slot is not replaced, no identifier reference is removed, and IsInAttribute stays False.
      t = DirectCast(System.Activator.CreateInstance(DirectCast(Keywords(tut.Value.ToUpper), Type)), Token)
      t.LogicalLineTokenCollection = tut.LogicalLineTokenCollection
      t.LogicalLineIndex = tut.LogicalLineIndex
      Return t
    End If
    '--- End check for Keywords ---

    '--- Begin check for Decimal ---
    If (New DecimalToken())(tut.Value) Then
      ' Each literal check calls the default member of a throwaway instance with the text. True
      ' means the text has that literal form.
      t = New DecimalToken(tut.LogicalLineTokenCollection, tut.LogicalLineIndex, tut.Value, tut.IsInAttribute)
      Return t
    End If
    '--- End check for Decimal ---

    '--- Begin check for Integer ---
    If (New IntegerToken())(tut.Value) Then
      t = New IntegerToken(tut.LogicalLineTokenCollection, tut.LogicalLineIndex, tut.Value, tut.IsInAttribute)
      Return t
    End If
    '--- End check for Integer ---

    '--- Begin check for Hex ---
    If (New HexToken())(tut.Value) Then
      t = New HexToken(tut.LogicalLineTokenCollection, tut.LogicalLineIndex, tut.Value, tut.IsInAttribute)
      Return t
    End If
    '--- End check for Hex ---

    '--- Begin check for Octal ---
    If (New OctalToken())(tut.Value) Then
      t = New OctalToken(tut.LogicalLineTokenCollection, tut.LogicalLineIndex, tut.Value, tut.IsInAttribute)
      Return t
    End If
    '--- End check for Octal ---

    '--- Begin check for Date ---
    If (New DateToken())(tut.Value) Then
      t = New DateToken(tut.LogicalLineTokenCollection, tut.LogicalLineIndex, tut.Value, tut.IsInAttribute)
      Return t
    End If
    '--- End check for Date ---

    '--- Begin check for FloatingPoint ---
    If (New FloatingPointToken())(tut.Value) Then
      t = New FloatingPointToken(tut.LogicalLineTokenCollection, tut.LogicalLineIndex, tut.Value, tut.IsInAttribute)
      Return t
    End If
    '--- End check for FloatingPoint ---

    '--- Begin check for C in String C - i.e. "Hi" c must become Asc("Hi")
    If tut.Value.ToUpper() = "C"  AndAlso Not IsNothing(tut.PrevLogicalToken) AndAlso tut.PrevLogicalToken.IsStringToken Then
      ' "Hi"c collapses into one CharacterToken in the previous slot. The C itself gets no token,
      ' so Classify returns Nothing here and its callers must allow for that.
      Dim ct As CharacterToken = DirectCast(tut.PrevLogicalToken, StringToken).ToCharacterToken
      tut.SetPrevLogicalToken(ct)
    Return Nothing
    End If
    '--- Begin check for storing TypeNames ---
    If Not IsNothing(tut.PrevLogicalToken) AndAlso tut.PrevLogicalToken.IsOfToken Then
      ' Only the single name right after Of becomes a type name. Keyword type names such as
      ' Integer were already returned by the keyword check.
      Return New TypeNameToken(tut.LogicalLineTokenCollection, tut.LogicalLineIndex, tut.Value, tut.IsInAttribute)
    End If

    '--- Begin check for IdentifierReferenceToken ---
      Return New IdentifierReferenceToken(tut.LogicalLineTokenCollection, tut.LogicalLineIndex, tut.Value, tut.IsInAttribute)
    '--- End check for IdentifierReferenceToken ---
  End Get
  End Property

  Private Shared m_keywords As Hashtable
  Private Shared Property Keywords() As Hashtable
    Get
      ' Built on first use, then kept for the life of the process.
      If IsNothing(m_keywords) Then InitializeKeywords()
      Return m_keywords
    End Get
    Set(value As Hashtable)
      m_keywords = value
    End Set
  End Property

  Private Shared Sub InitializeKeywords()
    Dim _assembly As System.Reflection.Assembly = GetType(TokenClassifier).Assembly

    m_keywords = New Hashtable
    For Each cl As Type In _assembly.GetTypes()
      ' Every concrete KeywordToken subclass in this assembly is registered, so each needs a
      ' public parameterless constructor for Activator.
      If cl.IsSubclassOf(GetType(KeywordToken)) AndAlso Not cl.IsAbstract Then
        Dim kt As KeywordToken = DirectCast(System.Activator.CreateInstance(cl), KeywordToken)
        ' Keywords are stored uppercased, so two subclasses whose keywords differ only in case
        ' make Hashtable.Add throw.
        m_keywords.Add(kt.Keyword.ToUpper(), cl)
      End If
    Next

  End Sub


End Class
