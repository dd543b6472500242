''' <summary>
''' Converts one family of Visual Basic constructs into target-language text, and records
''' identifier-resolution failures. The line classes (ReturnLine, RoutineCallLine and the abstract
''' RoutineLineAbstract) follow one pattern: a shared Match property tests an UndefinedLine by its
''' leading tokens, Parse slices the line's tokens into an expression collection, and
''' ToTargetLanguage renders that collection as a statement. The keyword and parenthesis tokens
''' answer type queries and give their keyword text. RightParenToken also walks backwards to its
''' matching '(' to resolve definitions. RightFunction and RTrimFunction match calls to built-in
''' functions and emit .NET string-method calls. RoutineLineAbstract walks the superclass chain to
''' link overriding methods and adjust their modifiers. ResolutionError holds the details of one
''' failed lookup and compares them field by field.
''' </summary>
Public NotInheritable Class ResolutionError
    Inherits VBConverterObject
    ''' <summary>
    ''' Which of the three Set...Error methods filled this record; Equals compares it along with the
    ''' other fields.
    ''' </summary>
    Private m_ErrorType As ResolutionErrorType
    Private m_Term As String
    Private m_PrevTerm As String
    Private m_PrevTermDef As String
    ''' <summary>
    ''' Set only when the failing term had a previous term; otherwise it keeps its default value.
    ''' </summary>
    Private m_PrevTermResolutionType As ResolutionType
    Private m_LineText As String
    Private m_LineNumber As Integer
    Private m_Identifier As String
    ''' <summary>
    ''' Not set by any of the Set...Error methods, so callers must assign it. Equals compares it by
    ''' reference.
    ''' </summary>
    Private m_FileInfo As VBFileInfo


    ''' <summary>
    ''' Expects errorTerm and its LogicalLine to be non-null, because neither is checked here; the
    ''' other two setters do check for Nothing.
    ''' </summary>
    Public Sub SetFirstTermError(ByVal errorTerm As vbtocsdll.Term)
        Me.ErrorType = ResolutionErrorType.FirstTerm
        Me.Term = errorTerm.Text
        Me.LineNumber = errorTerm.LogicalLine.LineNumber
        Me.LineText = errorTerm.LogicalLine.Text
    End Sub


    Public Sub SetTermFromDefinitionError(ByVal errorTerm As vbtocsdll.Term)
        ' ErrorType is set before the null check, so a Nothing term still yields a record of the
        ' right kind with its other fields unchanged.
        Me.ErrorType = ResolutionErrorType.TermFromDefinition
        If (errorTerm Is Nothing) Then
            Return
        End If
        Me.Term = errorTerm.Text
        If (Not errorTerm.PreviousTerm Is Nothing) Then
            Me.PrevTerm = errorTerm.PreviousTerm.Text
            Me.PrevTermResolutionType = errorTerm.PreviousTerm.ResolutionType
            ' This is the only setter that records the previous term's definition name. Records of
            ' the namespace kind leave PrevTermDef unset.
            If (Not errorTerm.PreviousTerm.Definition Is Nothing) Then
                Me.PrevTermDef = errorTerm.PreviousTerm.Definition.FullName
            End If
        End If
        If (Not errorTerm.LogicalLine Is Nothing) Then
            Me.LineNumber = errorTerm.LogicalLine.LineNumber
            Me.LineText = errorTerm.LogicalLine.Text
        End If
    End Sub


    Public Sub SetTermFromNamespaceError(ByVal errorTerm As vbtocsdll.Term, ByVal identifierName As String)
        ' Identifier is recorded before the null check, so a namespace failure keeps the
        ' identifier name even when no term is available.
        Me.ErrorType = ResolutionErrorType.TermFromNamespace
        Me.Identifier = identifierName
        If (errorTerm Is Nothing) Then
            Return
        End If
        Me.Term = errorTerm.Text
        If (Not errorTerm.PreviousTerm Is Nothing) Then
            Me.PrevTerm = errorTerm.PreviousTerm.Text
            Me.PrevTermResolutionType = errorTerm.PreviousTerm.ResolutionType
        End If
        If (Not errorTerm.LogicalLine Is Nothing) Then
            Me.LineNumber = errorTerm.LogicalLine.LineNumber
            Me.LineText = errorTerm.LogicalLine.Text
        End If
    End Sub


    Public Property FileInfo() As VBFileInfo
        Get
            Return Me.m_FileInfo
        End Get
        Set(ByVal Value As VBFileInfo)
            Me.m_FileInfo = Value
        End Set
    End Property


    Public Property PrevTermResolutionType() As ResolutionType
        Get
            Return Me.m_PrevTermResolutionType
        End Get
        Set(ByVal Value As ResolutionType)
            Me.m_PrevTermResolutionType = Value
        End Set
    End Property


    Public Property ErrorType() As ModMain.ResolutionErrorType
        Get
            Return Me.m_ErrorType
        End Get
        Set(ByVal Value As ModMain.ResolutionErrorType)
            Me.m_ErrorType = Value
        End Set
    End Property


    Public Property Term() As String
        Get
            Return Me.m_Term
        End Get
        Set(ByVal Value As String)
            Me.m_Term = Value
        End Set
    End Property


    Public Property PrevTerm() As String
        Get
            Return Me.m_PrevTerm
        End Get
        Set(ByVal Value As String)
            Me.m_PrevTerm = Value
        End Set
    End Property


    Public Property PrevTermDef() As String
        Get
            Return Me.m_PrevTermDef
        End Get
        Set(ByVal Value As String)
            Me.m_PrevTermDef = Value
        End Set
    End Property


    Public Property LineText() As String
        Get
            Return Me.m_LineText
        End Get
        Set(ByVal Value As String)
            Me.m_LineText = Value
        End Set
    End Property


    Public Property LineNumber() As Integer
        Get
            Return Me.m_LineNumber
        End Get
        Set(ByVal Value As Integer)
            Me.m_LineNumber = Value
        End Set
    End Property


    Public Property Identifier() As String
        Get
            Return Me.m_Identifier
        End Get
        Set(ByVal Value As String)
            Me.m_Identifier = Value
        End Set
    End Property


    ''' <summary>
    ''' Treats two records as equal only when every stored field matches, so the same failure on
    ''' another line or in another file counts as distinct. r must not be Nothing. The string
    ''' comparisons use VB's = semantics, under which Nothing and "" compare equal. FileInfo is
    ''' compared by reference, not by value.
    ''' </summary>
    Public Function Equals(ByVal r As vbtocsdll.ResolutionError) As Boolean
        If (Me.Term <> r.Term) Then
            Return False
        End If
        If (Me.PrevTermDef <> r.PrevTermDef) Then
            Return False
        End If
        If (Me.PrevTerm <> r.PrevTerm) Then
            Return False
        End If
        If (Me.Identifier <> r.Identifier) Then
            Return False
        End If
        If (Me.PrevTermResolutionType <> r.PrevTermResolutionType) Then
            Return False
        End If
        If (Me.LineText <> r.LineText) Then
            Return False
        End If
        If (Me.LineNumber <> r.LineNumber) Then
            Return False
        End If
        If (Not Me.FileInfo Is r.FileInfo) Then
            Return False
        End If
        If (Me.ErrorType <> r.ErrorType) Then
            Return False
        End If
        Return True
    End Function


    Public Sub New()
        MyBase.New()
    End Sub


End Class


''' <summary>
''' Marks the Resume keyword so that IsResumeToken checks can find it; the class adds no translation
''' of its own.
''' </summary>
Public NotInheritable Class ResumeToken
    Inherits KeywordToken
    Public Overrides Function IsResumeToken() As Boolean
        Return True
    End Function


    Public Sub New()
        MyBase.New()
    End Sub


    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Resume"
        End Get
    End Property


End Class


Public NotInheritable Class ReturnAttributeTokenCollection
    Inherits AttributeTokenCollection
    ''' <summary>
    ''' Inserts a return target after the opening bracket of the base rendering. For example,
    ''' "[MarshalAs(...)]" becomes "[return: MarshalAs(...)]". The qualifier argument is ignored and
    ''' "" is passed to the base.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String = MyBase.ToTargetLanguage("")
        ' If the base renders no attributes, the result stays empty, so no stray "return:" is
        ' emitted.
        If (s = "") Then
            Return ""
        End If
        s = Left(s, 1) & "return: " & Mid(s, 2)
        Return s
    End Function


    Public Sub New()
        MyBase.New()
    End Sub


    Public Sub New(ByVal tokenCollection As vbtocsdll.TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub


End Class


Public NotInheritable Class ReturnLine
    Inherits NonAggregateLogicalLine
    ''' <summary>
    ''' Holds the tokens after the Return keyword. It stays Nothing for a bare Return.
    ''' </summary>
    Private m_Expression As ReturnTokenCollection


    Public Sub New()
        MyBase.New()
    End Sub


    Public Sub New(ByVal ul As vbtocsdll.UndefinedLine)
        MyBase.New(ul)
    End Sub


    ''' <summary>
    ''' A Return ends a Case section in the generated code, so it counts as a valid way to close a
    ''' Case block without a following break.
    ''' </summary>
    Public Overrides Function IsValidCaseBlockTerminationLine() As Boolean
        Return True
    End Function


    Public Property Expression() As ReturnTokenCollection
        Get
            Return Me.m_Expression
        End Get
        Set(ByVal Value As ReturnTokenCollection)
            Me.m_Expression = Value
        End Set
    End Property


    ''' <summary>
    ''' A line is a return statement when its first logical token is the Return keyword. A line with
    ''' no logical tokens never matches.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As vbtocsdll.UndefinedLine) As Boolean
        Get
            If (u.LogicalTokenCount < 1) Then
                Return False
            End If
            If (u.FirstLogicalToken.IsReturnToken) Then
                Return True
            End If
            Return False
        End Get
    End Property


    Protected Overrides Function Parse() As Boolean
        ' Expression is reset first so that a bare "Return", which has a single token, leaves no
        ' expression from an earlier parse.
        Me.Expression = Nothing
        If (Me.LogicalTokenCount < 2) Then
            Return True
        End If
        Dim lt As vbtocsdll.Token = Me.LastLogicalToken
        If (IsNothing(lt)) Then
            Return False
        End If
        ' The expression runs from the second logical token to the last. For example, "Return a +
        ' b" has four tokens, and the expression covers a, +, b.
        Me.Expression = New vbtocsdll.ReturnTokenCollection(Me.Tokens, Me.SecondLogicalToken.LogicalLineIndex, lt.LogicalLineIndex)
        Return True
    End Function


    Public Overrides Function IsReturnLine() As Boolean
        Return True
    End Function


    ''' <summary>
    ''' Produces "return &lt;expr&gt;;" when an expression exists. A bare Return inside a function
    ''' that uses a generated return variable becomes "return returnValue;". Otherwise it becomes
    ''' "return;".
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String = ""
        If (Not IsNothing(Me.Expression)) Then
            s = " " & Me.Expression.ToTargetLanguage("")
        Else
            ' Assumes the line sits inside a routine; ContainingRoutineLine is used without a null
            ' check.
            Dim rla As vbtocsdll.RoutineLineAbstract = Me.ContainingRoutineLine
            If (rla.IsFunctionLine) Then
                Dim fl As vbtocsdll.FunctionLine = CType(rla, vbtocsdll.FunctionLine)
                If (fl.GenerateReturnVariable) Then
                    s = " returnValue"
                End If
            End If
        End If
        Return "return" & s & ";"
    End Function


End Class


Public NotInheritable Class ReturnToken
    Inherits KeywordToken
    Public Overrides Function IsReturnToken() As Boolean
        Return True
    End Function


    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' The keyword renders as the lowercase "return" whatever its case in the source.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "return"
    End Function


    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Return"
        End Get
    End Property


End Class


Public NotInheritable Class ReturnTokenCollection
    Inherits StatementTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub


    Public Sub New(ByVal tokenCollection As vbtocsdll.TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub


End Class


Public Class RightFunction
    Inherits BuiltInStatement
    ''' <summary>
    ''' AllTokens and StartPos must be set before the inherited helpers run, because
    ''' IsStatementNamed, NbrCallingArguments and CallingArgument read them. A call matches only
    ''' when it is named Right, has exactly two arguments, and the first argument's first token is
    ''' string-typed. Any exception during matching counts as no match.
    ''' </summary>
    Public Overloads Overrides Function Match(ByVal tc As vbtocsdll.TokenCollection, ByVal startPosition As Integer) As Boolean
        Try
            AllTokens = tc
            Me.StartPos = startPosition
            If Not IsStatementNamed("Right") Then Return False
            If Not NbrCallingArguments() = 2 Then Return False
            If Not CallingArgument(0).Token(0).IsStringType Then Return False
            ParseExpression()
            ParseEndingPos()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function


    Public Sub New()
        MyBase.New()
    End Sub


    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim cArg0 As vbtocsdll.CallingArgumentTokenCollection = CallingArgument(0)
        Dim cArg1 As vbtocsdll.CallingArgumentTokenCollection = CallingArgument(1)
        ' Rewrites Right(s, n) as s.Substring(s.Length - n, n). For example, Right(name, 3)
        ' becomes name.Substring(name.Length - 3, 3). Both argument texts appear twice in the
        ' output.
        Return cArg0.ToTargetLanguage & ".Substring(" & cArg0.ToTargetLanguage & ".Length - " & cArg1.ToTargetLanguage & ", " & cArg1.ToTargetLanguage & ")"
    End Function


End Class


Public NotInheritable Class RightParenToken
    Inherits ParenthesisToken
    Public Overrides Function IsRightParenToken() As Boolean
        Return True
    End Function


    ''' <summary>
    ''' Extra argument text that ToTargetLanguage inserts before the closing parenthesis. It starts
    ''' as "", which leaves the call unchanged.
    ''' </summary>
    Private m_OptionalParameters As String = ""


    Public Sub New()
        MyBase.New()
    End Sub


    Public Sub New(ByVal logicalLineTokenCollection As vbtocsdll.LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
    End Sub


    Public Property OptionalParameters() As String
        Get
            Return Me.m_OptionalParameters
        End Get
        Set(ByVal Value As String)
            Me.m_OptionalParameters = Value
        End Set
    End Property


    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return ")"
        End Get
    End Property


    Public Overrides ReadOnly Property ArrayToken() As String
        Get
            ' The closing character used in place of ")" when the parentheses are rendered as
            ' array brackets.
            Return "]"
        End Get
    End Property


    ''' <summary>
    ''' Scans backwards from the token before this one, tracking nesting. Each ')' lowers the depth
    ''' and each '(' raises it, starting from -1, and the first '(' that brings the depth to 0 is
    ''' the match. In "f(a(b))", scanning back from the final ')' moves the depth to -2, then -1,
    ''' then 0 at f's '('. The scan returns Nothing if it runs out of tokens or reaches a token that
    ''' is its own predecessor.
    ''' </summary>
    Public Function MatchingLeftParenToken() As vbtocsdll.LeftParenToken
        Dim parenDepth As Integer = -1
        Dim t As vbtocsdll.Token = Me.PrevLogicalToken
        While Not IsNothing(t)
            If t.IsLeftParenToken Then
                parenDepth += 1
                If parenDepth = 0 Then
                    Return CType(t, vbtocsdll.LeftParenToken)
                End If
            End If
            If t.IsRightParenToken Then
                parenDepth -= 1
            End If
            If (t Is t.PrevLogicalToken) Then
                Return Nothing
            End If
            t = t.PrevLogicalToken
        End While
        Return Nothing
    End Function


    ''' <summary>
    ''' Resolves what the parenthesised group belongs to by looking at the token before the matching
    ''' '('. A missing match or predecessor gives Nothing.
    ''' </summary>
    Public Function Definition() As vbtocsdll.IIdentifierDefinition
        Dim lpt As vbtocsdll.LeftParenToken = Me.MatchingLeftParenToken
        If (IsNothing(lpt)) Then
            Return Nothing
        End If
        Dim prevToken As vbtocsdll.Token = lpt.PrevLogicalToken
        If (IsNothing(prevToken)) Then
            Return Nothing
        End If
        ' For CType(x, T) and DirectCast(x, T), the last token inside the parentheses is the
        ' target type, so its definition is returned instead of the cast keyword's. If that token
        ' is not an identifier reference, control falls through to the check below.
        If (prevToken.IsCTypeToken OrElse prevToken.IsDirectCastToken) Then
            Dim lastInnerToken As vbtocsdll.Token = Me.PrevLogicalToken
            If (IsNothing(lastInnerToken)) Then
                Return Nothing
            End If
            If (lastInnerToken.IsIdentifierReferenceToken) Then
                Dim tokenAsIdRef As vbtocsdll.IdentifierReferenceToken = CType(lastInnerToken, vbtocsdll.IdentifierReferenceToken)
                tokenAsIdRef.ResolveIdentifier(True)
                Return tokenAsIdRef.Definition
            End If
        End If
        ' For a call or index such as Foo(...), the identifier before '(' is resolved on demand,
        ' and its definition is returned.
        If (prevToken.IsIdentifierReferenceToken) Then
            Dim tokenAsIdRef As vbtocsdll.IdentifierReferenceToken = CType(prevToken, vbtocsdll.IdentifierReferenceToken)
            tokenAsIdRef.ResolveIdentifier(True)
            Return tokenAsIdRef.Definition
        End If
        Return Nothing
    End Function


    ''' <summary>
    ''' Array and generic-type parentheses are left to the base rendering. PrevLogicalToken is
    ''' assumed non-null for ordinary parentheses.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If ((Me.ForArray) OrElse (Me.IsAroundGenericType)) Then
            Return MyBase.ToTargetLanguage
        End If
        Dim pt As vbtocsdll.Token = Me.PrevLogicalToken
        Dim s As String = Me.OptionalParameters & ")"
        ' Directly after '(' or ',', no separator is needed. With OptionalParameters "x", "f()"
        ' becomes "f(x)".
        If ((pt.IsLeftParenToken) OrElse (pt.IsCommaToken)) Then
            Return s
        End If
        If (s = ")") Then
            Return s
        End If
        ' Otherwise, non-empty optional text follows an existing argument and needs a comma. With
        ' OptionalParameters "x", "f(a)" becomes "f(a, x)".
        Return ", " & s
    End Function


    ''' <summary>
    ''' Reports whatever the matching '(' reports. When there is no match, the call on Nothing
    ''' throws, and the handler reports the exception and returns False.
    ''' </summary>
    Public Overrides Function IsAroundGenericType() As Boolean
        Try
            If (Me.MatchingLeftParenToken.IsAroundGenericType) Then
                Return True
            End If
            Return False
        Catch ex As System.Exception
            vbtocsdll.HandleException(ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' The closing character used when the parentheses enclose a generic type.
    ''' </summary>
    Public Overrides Function GenericTypeToken() As String
        Return ">"
    End Function


End Class


Public NotInheritable Class RightShiftToken
    Inherits ShiftToken
    Public Overrides Function IsRightShiftToken() As Boolean
        Return True
    End Function


    Public Sub New()
        MyBase.New()
    End Sub


    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return ">>"
        End Get
    End Property


End Class


Public NotInheritable Class RoutineCallLine
    Inherits NonAggregateLogicalLine
    ''' <summary>
    ''' The call text: the whole line, or everything after the Call keyword.
    ''' </summary>
    Private m_Expression As StatementTokenCollection


    Public Sub New()
        MyBase.New()
    End Sub


    Public Sub New(ByVal ul As vbtocsdll.UndefinedLine)
        MyBase.New(ul)
    End Sub


    Public Overrides Function IsRoutineCallLine() As Boolean
        Return True
    End Function


    Public Property Expression() As StatementTokenCollection
        Get
            Return Me.m_Expression
        End Get
        Set(ByVal Value As StatementTokenCollection)
            Me.m_Expression = Value
        End Set
    End Property


    ''' <summary>
    ''' Accepts a line that starts with the Call keyword or with an identifier reference. The cases
    ''' cover a single-name call, a name followed by a parenthesised argument list, and any other
    ''' line led by an identifier. Empty lines and lines with any other first token do not match.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As vbtocsdll.UndefinedLine) As Boolean
        Get
            If (u.LogicalTokenCount < 1) Then
                Return False
            End If
            Dim firstToken As vbtocsdll.Token = u.FirstLogicalToken
            If (IsNothing(firstToken)) Then
                Return False
            End If
            If (firstToken.IsCallToken) Then
                Return True
            End If
            If ((u.LogicalTokenCount = 1) AndAlso (firstToken.IsIdentifierReferenceToken)) Then
                Return True
            End If
            If (u.LogicalTokenCount >= 3) Then
                Dim secondToken As vbtocsdll.Token = u.SecondLogicalToken
                Dim lt As vbtocsdll.Token = u.LastLogicalToken
                If ((Not IsNothing(secondToken)) AndAlso (Not IsNothing(lt))) Then
                    If ((firstToken.IsIdentifierReferenceToken) AndAlso (secondToken.IsLeftParenToken) AndAlso (lt.IsRightParenToken)) Then
                        Return True
                    End If
                End If
            End If
            If (firstToken.IsIdentifierReferenceToken) Then
                Return True
            End If
            Return False
        End Get
    End Property


    Protected Overrides Function Parse() As Boolean
        Dim firstToken As vbtocsdll.Token = Me.FirstLogicalToken
        If (IsNothing(firstToken)) Then
            Return False
        End If
        Dim lt As vbtocsdll.Token = Me.LastLogicalToken
        If (IsNothing(lt)) Then
            Return False
        End If
        ' The Call keyword is dropped from the expression, so "Call Foo(1)" and "Foo(1)" produce
        ' the same Expression.
        If (firstToken.IsCallToken) Then
            Dim secondToken As vbtocsdll.Token = Me.SecondLogicalToken
            If (IsNothing(secondToken)) Then
                Return False
            End If
            Me.Expression = New vbtocsdll.StatementTokenCollection(Me.Tokens, secondToken.LogicalLineIndex, lt.LogicalLineIndex)
        Else
            Me.Expression = New vbtocsdll.StatementTokenCollection(Me.Tokens, firstToken.LogicalLineIndex, lt.LogicalLineIndex)
        End If
        Return True
    End Function


    ''' <summary>
    ''' On any exception, the handler reports the error and returns whatever text s holds at that
    ''' point, which may be "".
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String = ""
        Try
            ' Constructor chaining is special-cased only when the target language is J#.
            ' MyBase.New becomes "super();", and Me.New or MyClass.New becomes "this(...)". The
            ' argument text comes from the sub-collection of Expression between index 1 and
            ' ContentsCount - 1.
            If ((TargetLanguage = TargetLanguageType.JSharp) AndAlso (Me.IsConstructorCall)) Then
                If (Me.RoutineName().ToUpper = "MYBASE.NEW") Then
                    Return "super();"
                ElseIf ((Me.RoutineName().ToUpper = "ME.NEW") OrElse (Me.RoutineName().ToUpper = "MYCLASS.NEW")) Then
                    If (TargetLanguage = TargetLanguageType.CSharp) Then
                        Dim classLine As vbtocsdll.ClassLine = Me.ContainingClassLine
                        If (Not classLine Is Nothing) Then
                            s = "this." & classLine.Name.ToTargetLanguage & "(" & New vbtocsdll.StatementTokenCollection(Me.Expression, 1, Me.Expression.ContentsCount - 1).ToTargetLanguage & ");"
                            Return s
                        End If
                    Else
                        s = "this(" & New vbtocsdll.StatementTokenCollection(Me.Expression, 1, Me.Expression.ContentsCount - 1).ToTargetLanguage & ");"
                        Return s
                    End If
                End If
            End If
            ' A call written without parentheses, such as "Foo a, b", is rebuilt from the name's
            ' value plus the rest of the expression wrapped in " (" and ");".
            If ((Me.LogicalTokenCount >= 2) AndAlso (Me.FirstLogicalToken.IsIdentifierReferenceToken) AndAlso (Not Me.SecondLogicalToken.IsLeftParenToken)) Then
                s = Me.FirstLogicalToken.Value & " (" & New vbtocsdll.StatementTokenCollection(Me.Expression, 1, Me.Expression.ContentsCount - 1).ToTargetLanguage & ");"
            Else
                s = Me.Expression.ToTargetLanguage.Trim
                Dim pos As Integer
                ' A trailing ']' means the call was rendered with indexer brackets. The ']' is
                ' replaced with ')', and the '[' whose index FindMatchingLeftBracket returns is
                ' replaced with '('. The +1 turns that index into Mid's one-based position. For
                ' example, "Foo[1]" becomes "Foo(1);".
                If (Right(s, 1) = "]") Then
                    pos = vbtocsdll.FindMatchingLeftBracket(s, s.Length - 1)
                    Mid(s, pos + 1, 1) = "("
                    Mid(s, s.Length, 1) = ")"
                    s = s & ";"
                Else
                    s = s & ";"
                End If
            End If
            ' In VS2005 projects, when the call is InitializeComponent inside a constructor of a
            ' class that needs a default instance, the default-instance setup text is appended
            ' after the call.
            If ((Project.IsVS2005) AndAlso (Me.Expression.Token(0).Value.ToUpper = "INITIALIZECOMPONENT") AndAlso (Me.ContainingRoutineLine.IsConstructorLine)) Then
                Dim classLine As vbtocsdll.ClassLine = Me.ContainingClassLine
                If (classLine.NeedsDefaultInstance) Then
                    s = s & vbtocsdll.DefaultInstanceInitialization
                End If
            End If
            Return s
        Catch ex As System.Exception
            vbtocsdll.HandleException(ex)
            Return s
        End Try
    End Function


    ''' <summary>
    ''' True when the last term of the first expression token reads "New", compared
    ''' case-insensitively, as in "MyBase.New". A failed cast or a null anywhere along the way gives
    ''' False rather than an error.
    ''' </summary>
    Public Function IsConstructorCall() As Boolean
        Try
            If (CType(Me.Expression.FirstToken, vbtocsdll.IdentifierToken).LastTerm.Text.ToUpper = "NEW") Then
                Return True
            End If
            Return False
        Catch
            Return False
        End Try
    End Function


    Public Function IsFirstStatementInConstructor() As Boolean
        Dim methodLine As vbtocsdll.RoutineLineAbstract = Me.ContainingRoutineLine
        If (IsNothing(methodLine)) Then
            Return False
        End If
        If (Not methodLine.IsConstructorLine) Then
            Return False
        End If
        ' Compared by reference: only the first significant line after the constructor header
        ' counts.
        If (methodLine.NextSigificantLine Is Me) Then
            Return True
        End If
        Return False
    End Function


    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            ' For C#, a New call that opens a constructor is not emitted as an ordinary statement.
            If ((TargetLanguage = TargetLanguageType.CSharp) AndAlso (Me.IsFirstStatementInConstructor) AndAlso (Me.IsConstructorCall)) Then
                Return False
            End If
            Return True
        End Get
    End Property


    Public Function RoutineName() As String
        ' The raw text of the first expression token, such as "MyBase.New". ToTargetLanguage
        ' compares it in upper case.
        Return Me.Expression.FirstToken.Value
    End Function


End Class


Public MustInherit Class RoutineLineAbstract
    Inherits NamedAggregrateLogicalLine
    ''' <summary>
    ''' Lines that override this routine. PopulateMethodOverrides adds to it on the overridden
    ''' routine, and ProcessMethodOverrides reads it.
    ''' </summary>
    Private m_MethodOverrides As LogicalLineCollection
    ''' <summary>
    ''' A counter the class only stores. The code that increments and reads it is elsewhere.
    ''' </summary>
    Private m_SynclockCount As Integer = 0
    Private m_IsExternalRoutine As Boolean
    Private m_HasStaticVariables As Boolean
    Private m_WithCount As Integer = 0
    ''' <summary>
    ''' Created on first read of EnumeratorNames, so readers never see Nothing unless they assign
    ''' it.
    ''' </summary>
    Private _EnumeratorNames As Hashtable


    Protected Sub New()
        MyBase.New()
    End Sub


    Protected Sub New(ByVal ul As vbtocsdll.UndefinedLine)
        MyBase.New(ul)
        ' If the routine's name equals the name of the type that encloses it, the name is renamed
        ' and a conversion problem is recorded, because C# forbids a member named like its
        ' enclosing type.
        If (Me.Name.SameNameAsEnclosingType) Then
            Me.Name.RenameToken()
            AddConversionProblem(New vbtocsdll.MemberNamesSameAsEnclosingType(Me))
        End If
    End Sub


    Protected Overrides Function CreateModifierCollection(ByVal tokens As vbtocsdll.TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As vbtocsdll.ModifierTokenCollection
        Return New vbtocsdll.ModifierTokenCollection(tokens, startIndex, endIndex)
    End Function


    Public Property WithCount() As Integer
        Get
            Return Me.m_WithCount
        End Get
        Set(ByVal Value As Integer)
            Me.m_WithCount = Value
        End Set
    End Property


    Public Property EnumeratorNames() As Hashtable
        Get
            If (_EnumeratorNames Is Nothing) Then
                _EnumeratorNames = New Hashtable
            End If
            Return Me._EnumeratorNames
        End Get
        Set(ByVal Value As Hashtable)
            Me._EnumeratorNames = Value
        End Set
    End Property


    Public Property HasStaticVariables() As Boolean
        Get
            Return Me.m_HasStaticVariables
        End Get
        Set(ByVal Value As Boolean)
            Me.m_HasStaticVariables = Value
        End Set
    End Property


    Public Property IsExternalRoutine() As Boolean
        Get
            Return Me.m_IsExternalRoutine
        End Get
        Set(ByVal Value As Boolean)
            Me.m_IsExternalRoutine = Value
        End Set
    End Property


    Public Property SynclockCount() As Integer
        Get
            Return Me.m_SynclockCount
        End Get
        Set(ByVal Value As Integer)
            Me.m_SynclockCount = Value
        End Set
    End Property


    Public Overrides Function IsRoutineLineAbstract() As Boolean
        Return True
    End Function


    Public Property MethodOverrides() As LogicalLineCollection
        Get
            If (IsNothing(Me.m_MethodOverrides)) Then
                Me.m_MethodOverrides = New LogicalLineCollection
            End If
            Return Me.m_MethodOverrides
        End Get
        Set(ByVal Value As LogicalLineCollection)
            Me.m_MethodOverrides = Value
        End Set
    End Property


    Public ReadOnly Property IsOverrides() As Boolean
        Get
            Return Me.Modifiers.IsOverrides
        End Get
    End Property


    Public ReadOnly Property IsOverridable() As Boolean
        Get
            Return Me.Modifiers.IsOverridable
        End Get
    End Property


    Public ReadOnly Property IsMustOverride() As Boolean
        Get
            Return Me.Modifiers.IsMustOverride
        End Get
    End Property


    Public Overrides ReadOnly Property TakesArguments() As Boolean
        Get
            Return True
        End Get
    End Property


    ''' <summary>
    ''' Runs only for Overrides methods inside a class. It walks up the superclass chain and skips
    ''' ancestors whose definition is not a ClassLine. At the first ancestor with an overridable
    ''' method of this name, this method is added to that method's MethodOverrides.
    ''' </summary>
    Public Sub PopulateMethodOverrides()
        If (Not Me.IsOverrides) Then
            Return
        End If
        Dim classLine As vbtocsdll.ClassLine = Me.ContainingClassLine
        If (IsNothing(classLine)) Then
            Return
        End If
        Dim sc As vbtocsdll.IClassDefinition = classLine.Superclass
        Do While (Not IsNothing(sc))
            If (sc.Self.IsClassLine) Then
                classLine = CType(sc.Self, vbtocsdll.ClassLine)
                Dim rla As vbtocsdll.RoutineLineAbstract = classLine.Identifiers.OverridableMethodNamed(CType(Me.Name, vbtocsdll.IdentifierToken).Value)
                If (Not IsNothing(rla)) Then
                    rla.MethodOverrides.Add(Me)
                    ' If the found method's name differs beyond letter case, the search stops with
                    ' no renaming.
                    If (CType(rla.Name, vbtocsdll.IdentifierToken).Value.ToUpper <> CType(Me.Name, vbtocsdll.IdentifierToken).Value.ToUpper) Then
                        Exit Do
                    End If
                    ' If the names differ only in case, this method takes the overridden method's
                    ' exact spelling, because the target language is case-sensitive. For example,
                    ' "tostring" becomes "ToString".
                    If (CType(rla.Name, vbtocsdll.IdentifierToken).Value <> CType(Me.Name, vbtocsdll.IdentifierToken).Value) Then
                        CType(Me.Name, vbtocsdll.IdentifierToken).Value = CType(rla.Name, vbtocsdll.IdentifierToken).Value
                    End If
                    Return
                End If
            End If
            sc = sc.Superclass
        Loop
    End Sub


    ''' <summary>
    ''' Collects the Static locals of the routine in AllLogicalLines order and renders one per
    ''' CRLF-terminated line. Each declaration is renamed for shared use before rendering, so the
    ''' output carries the new name, and the rename changes the declaration itself. The result is ""
    ''' when HasStaticVariables is False.
    ''' </summary>
    Protected Function StaticVariablesToTargetLanguage() As String
        If (Not Me.HasStaticVariables) Then
            Return ""
        End If
        Dim s As String = ""
        Dim ll As vbtocsdll.LogicalLine
        For Each ll In Me.AllLogicalLines.Contents
            If (ll.IsVariableDeclarationLine) Then
                Dim vdl As vbtocsdll.VariableDeclarationLine = CType(ll, vbtocsdll.VariableDeclarationLine)
                If (vdl.IsStatic) Then
                    CType(ll, vbtocsdll.VariableDeclarationLine).RenameForShared()
                    s = s & vdl.ToTargetLanguage & vbCrLf
                End If
            End If
        Next
        Return s
    End Function


    ''' <summary>
    ''' Does nothing unless the routine has an Implements clause. It forces public visibility on
    ''' this routine and on every routine in its MethodOverrides. It then walks the superclass chain
    ''' and does the same for every same-named method (all results of MethodsNamed) and for each of
    ''' their overrides. Interface member lines are always left as they are.
    ''' </summary>
    Public Sub ProcessMethodOverrides()
        If (Me.Implements.ContentsCount = 0) Then
            Return
        End If
        If (Not IsInterfaceMemberLine) Then
            Me.Modifiers.ForcePublic()
        End If
        Dim ml As vbtocsdll.RoutineLineAbstract
        For Each ml In Me.MethodOverrides.Contents
            If (Not ml.IsInterfaceMemberLine) Then
                ml.Modifiers.ForcePublic()
            End If
        Next
        Dim classLine As vbtocsdll.ClassLine = Me.ContainingClassLine
        If (IsNothing(classLine)) Then
            Return
        End If
        Dim sc As vbtocsdll.IClassDefinition = classLine.Superclass
        Do While (Not IsNothing(sc))
            If (sc.Self.IsClassLine) Then
                classLine = CType(sc.Self, vbtocsdll.ClassLine)
                Dim plc As vbtocsdll.LogicalLineCollection = classLine.Identifiers.MethodsNamed(CType(Me.Name, vbtocsdll.IdentifierToken).Value)
                If (Not IsNothing(plc)) Then
                    For Each ml In plc.Contents
                        If (Not ml.IsInterfaceMemberLine) Then
                            ml.Modifiers.ForcePublic()
                        End If
                        Dim ml2 As vbtocsdll.RoutineLineAbstract
                        For Each ml2 In ml.MethodOverrides.Contents
                            If (Not ml2.IsInterfaceMemberLine) Then
                                ml2.Modifiers.ForcePublic()
                            End If
                        Next
                    Next
                End If
            End If
            sc = sc.Superclass
        Loop
    End Sub


    ''' <summary>
    ''' Returns a new list of the routine's On Error GoTo label lines in AllLogicalLines order. It
    ''' is empty when there are none.
    ''' </summary>
    Public Function OnErrorGotoLabelLines() As System.Collections.ArrayList
        Dim c As New System.Collections.ArrayList
        Dim ll As vbtocsdll.LogicalLine
        For Each ll In Me.AllLogicalLines.Contents
            If (ll.IsOnErrorGotoLabelLine) Then
                c.Add(ll)
            End If
        Next
        Return c
    End Function


    ''' <summary>
    ''' Returns a new list of the routine's label lines in AllLogicalLines order.
    ''' </summary>
    Public Function LabelLines() As System.Collections.ArrayList
        Dim c As New System.Collections.ArrayList
        Dim ll As vbtocsdll.LogicalLine
        For Each ll In Me.AllLogicalLines.Contents
            If (ll.IsLabelLine) Then
                c.Add(ll)
            End If
        Next
        Return c
    End Function


    ''' <summary>
    ''' A routine is external only when its first token opens an attribute and the next token is
    ''' DllImport, compared case-insensitively. So "&lt;DllImport(...)&gt;" counts, but DllImport in
    ''' a later position of the attribute list does not. When the first token opens an attribute, at
    ''' least two tokens must exist.
    ''' </summary>
    Public Sub CheckForExternalRoutine()
        If (CType(Me.Tokens.Index(0), vbtocsdll.Token).IsAttributeStartToken) Then
            If (CType(Me.Tokens.Index(1), vbtocsdll.Token).Value.ToUpper <> "DLLIMPORT") Then
                Me.IsExternalRoutine = False
            Else
                Me.IsExternalRoutine = True
            End If
        Else
            Me.IsExternalRoutine = False
        End If
    End Sub


    ''' <summary>
    ''' When the routine's name differs from the interface member it implements, the last term of
    ''' the first Implements entry is used. For example, "Sub DoIt() Implements IFoo.Run" is named
    ''' "Run".
    ''' </summary>
    Public Function NameToTargetLanguage() As String
        If (Me.IsNameDifferentFromInterfaceName) Then
            Dim itr As vbtocsdll.IdentifierReferenceToken = CType(Me.Implements(0), vbtocsdll.IdentifierReferenceToken)
            Return itr.LastTerm.Text
        End If
        Return Me.Name.ToTargetLanguage
    End Function


    ''' <summary>
    ''' Uses the same name test as NameToTargetLanguage. A routine emitted under its interface
    ''' member's name is marked to shadow.
    ''' </summary>
    Protected Sub ForceShadowsIfImplementingMethodRenamed()
        If (Me.IsNameDifferentFromInterfaceName) Then
            Me.Modifiers.ForceShadows()
        End If
    End Sub


End Class


Public Class RoutineModifierTokenCollection
    Inherits ModifierTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub


    Public Sub New(ByVal tokenCollection As vbtocsdll.TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub


End Class


Public Class RoutineNameToken
    Inherits AggregateNameToken

    Public Sub New()
        MyBase.New()
    End Sub


    Public Sub New(ByVal t As vbtocsdll.Token)
        MyBase.New(t)
    End Sub


    Public Sub New(ByVal logicalLineTokenCollection As vbtocsdll.LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal InAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, InAttribute)
    End Sub


    ''' <summary>
    ''' Answers True both as a method name and as a routine name, so checks of either kind accept
    ''' it.
    ''' </summary>
    Public Overrides Function IsMethodNameToken() As Boolean
        Return True
    End Function


    Public Overrides Function IsRoutineNameToken() As Boolean
        Return True
    End Function


End Class


Public Class RTrimFunction
    Inherits BuiltInStatement
    ''' <summary>
    ''' Sets the shared AllTokens and StartPos before the helpers read them. A call matches only
    ''' when it is named RTrim, has exactly one argument, and that argument starts with a
    ''' string-typed token. Any exception counts as no match.
    ''' </summary>
    Public Overloads Overrides Function Match(ByVal tc As vbtocsdll.TokenCollection, ByVal startPosition As Integer) As Boolean
        Try
            AllTokens = tc
            Me.StartPos = startPosition
            If Not IsStatementNamed("RTrim") Then Return False
            If Not NbrCallingArguments() = 1 Then Return False
            If Not CallingArgument(0).Token(0).IsStringType Then Return False
            ParseExpression()
            ParseEndingPos()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function


    Public Sub New()
        MyBase.New()
    End Sub


    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' RTrim(x) becomes x.TrimEnd(" ".ToCharArray()): RTrim removes trailing spaces only.
        Return Me.CallingArgument(0).ToTargetLanguage & ".TrimEnd("" "".ToCharArray())"
    End Function


End Class
