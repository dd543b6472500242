''' <summary>
''' Represents a VB Delegate declaration and converts it to a target delegate declaration. Match
''' accepts lines whose first Delegate token is followed by Sub or Function. Parse reads the
''' modifiers, name, argument list, return type and array suffix from their positions relative to
''' the Delegate token. ToTargetLanguage assembles them in the order modifiers, delegate, return
''' type, name and arguments. InsertVBCodeProblems reports the declaration itself and each untyped
''' argument.
''' </summary>
Public Class DelegateLine
    Inherits NonAggregateLogicalLine

    Private m_Name As DelegateNameToken
    Private m_Modifiers As ModifierTokenCollection
    Private m_Arguments As ArgumentDefinitionCollection
    ''' <summary>
    ''' Return type taken from after the last As token. It stays Nothing for a Sub delegate whose
    ''' only As clauses are inside the argument list, and for a Function without an As clause.
    ''' </summary>
    Private m_Type As IIdentifierDefinition
    Private m_ArrayDefinition As ArrayDefinitionTokenCollection
    ''' <summary>
    ''' True when Sub directly follows Delegate. It is consulted only when no return type was
    ''' parsed.
    ''' </summary>
    Private m_IsSub As Boolean

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Property IsSub() As Boolean
        Get
            Return m_IsSub
        End Get
        Set(ByVal Value As Boolean)
            m_IsSub = Value
        End Set
    End Property

    Public Property ArrayDefinition() As ArrayDefinitionTokenCollection
        Get
            Return m_ArrayDefinition
        End Get
        Set(ByVal Value As ArrayDefinitionTokenCollection)
            m_ArrayDefinition = Value
        End Set
    End Property

    Public Property Name() As DelegateNameToken
        Get
            Return m_Name
        End Get
        Set(ByVal Value As DelegateNameToken)
            m_Name = Value
        End Set
    End Property

    Public Overrides Function IsDelegateLine() As Boolean
        Return True
    End Function

    Public Overrides Property Modifiers() As ModifierTokenCollection
        Get
            Return m_Modifiers
        End Get
        Set(ByVal Value As ModifierTokenCollection)
            m_Modifiers = Value
        End Set
    End Property

    Public Overridable Property Arguments() As ArgumentDefinitionCollection
        Get
            ' Created on first read, so callers can iterate it even after Parse has set it to
            ' Nothing for a missing or empty argument list.
            If IsNothing(m_Arguments) Then m_Arguments = New ArgumentDefinitionCollection
            Return m_Arguments
        End Get
        Set(ByVal Value As ArgumentDefinitionCollection)
            m_Arguments = Value
        End Set
    End Property

    Public Overridable Property Type() As IIdentifierDefinition
        Get
            Return m_Type
        End Get
        Set(ByVal Value As IIdentifierDefinition)
            m_Type = Value
        End Set
    End Property

    Protected Overrides Function Parse() As Boolean
        ' A delegate needs at least the Delegate keyword, Sub or Function, and a name.
        If LogicalTokenCount < 3 Then Return False
        Dim delegateTokenIndex As Integer = Me(GetType(DelegateToken))
        If delegateTokenIndex = -1 Then Return False
        If tokens(delegateTokenIndex + 1).IsSubToken() Then
            IsSub = True
        Else
            IsSub = False
        End If
        ' Every token before Delegate counts as a modifier. For example, in Public Delegate Sub
        ' F() the Delegate token is at index 1, so the modifiers cover index 0 only.
        Modifiers = New ModifierTokenCollection(tokens, FirstLogicalToken.LogicalLineIndex, delegateTokenIndex - 1)
        Dim lastToken As Token = LastLogicalToken
        If IsNothing(lastToken) Then Return False
        ' The name sits two tokens after Delegate, so a line that ends before that position is
        ' rejected.
        If delegateTokenIndex + 2 > lastToken.LogicalLineIndex Then Return False
        Name = New DelegateNameToken(CType(tokens(delegateTokenIndex + 2), Token))
        Arguments = Nothing
        Dim ocIndex As Integer = Me(GetType(LeftParenToken))
        Dim ccIndex As Integer = 0
        ' A left parenthesis right after the name opens the argument list; empty parentheses, with ccIndex
        ' one above ocIndex, leave Arguments empty.
        If ocIndex <> -1 AndAlso ocIndex = delegateTokenIndex + 3 Then
            ' The matching right parenthesis bounds the argument list. In Public Delegate Function
            ' F(ByVal x As Integer) As String, Delegate is at 1 and ( at 4, the arguments span 5
            ' to 8, and ) is at 9.
            ccIndex = CType(tokens.Contents(ocIndex), LeftParenToken).MatchingRightParenToken.LogicalLineIndex
            If ccIndex = -1 Then Return False
            If ocIndex <> ccIndex - 1 Then
                Arguments = New ArgumentDefinitionCollection(Me, ocIndex + 1, ccIndex - 1)
            End If
        End If
        Type = Nothing
        ' The last As is taken as the return type only if it is not before the closing
        ' parenthesis, so an As inside the arguments is ignored. In the example asIndex is 10,
        ' which is at least ccIndex 9, so String becomes the type. Without parentheses ccIndex
        ' stays 0 and any As qualifies.
        Dim asIndex As Integer = IndexOfLastTokenType(GetType(AsToken))
        If asIndex <> -1 Then
            ' An As with nothing after it leaves no type name, so the parse fails.
            If asIndex = tokens.ContentsCount - 1 Then Return False
            If asIndex >= ccIndex Then
                Type = New TypeNameToken(tokens.Contents(asIndex + 1))
                ' A left parenthesis directly after the type name starts an array suffix that runs
                ' to the last right parenthesis on the line.
                If asIndex + 2 < TokenCount Then
                    If tokens.Contents(asIndex + 2).IsLeftParenToken Then
                        ArrayDefinition = New ArrayDefinitionTokenCollection(tokens, asIndex + 2, IndexOfLastTokenType(GetType(RightParenToken)))
                    End If
                End If
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Only the token directly after the first Delegate token is checked, and it must be Sub or
    ''' Function. Modifiers before Delegate are not inspected here.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then Return False
            Dim delegatetokenindex As Integer = u.Tokens.IndexOfFirstTokenType(GetType(DelegateToken), -1)
            If delegatetokenindex = -1 Then Return False
            Dim lastToken As Token = u.LastLogicalToken
            If IsNothing(lastToken) Then Return False
            ' Rejects a line whose Delegate token is the last logical token, because there is no
            ' following token to inspect.
            If delegatetokenindex + 1 > lastToken.LogicalLineIndex Then Return False
            Dim subTokenIndex As Integer
            subTokenIndex = delegatetokenindex + 1
            Dim t As Token = CType(u.Tokens(subTokenIndex), Token)
            If t.IsSubToken OrElse t.IsFunctionToken Then Return True
            Return False
        End Get
    End Property


    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim sb As String = ""
        Dim modifiersString As String = Modifiers.ToTargetLanguage()
        Dim argumentsString As String = ""
        If TargetLanguage = TargetLanguageType.JSharp Then
            sb = "/** @delegate */" & vbNewLine & sb
        End If

        If modifiersString.Length > 0 Then
            sb &= modifiersString & " "
        End If
        sb &= "delegate "
        If Not IsNothing(Me.Arguments) Then argumentsString = Me.Arguments.ToTargetLanguage()
        If Not IsNothing(Type) Then
            sb &= Type.ToTargetLanguage()
            If Not IsNothing(ArrayDefinition) Then sb &= ArrayDefinition.ToTargetLanguage()
            sb &= " "
        Else
            If IsSub Then
                sb &= "void "
            Else
                sb &= "object "
            End If
        End If
        sb &= Name.ToTargetLanguage() & "(" & argumentsString & ");"
        Return sb
    End Function

    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()
        InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Delegate_Declaration, "")
        ' Goes through the lazy Arguments getter, so a delegate without arguments reports no
        ' untyped arguments.
        For Each a As ArgumentDefinition In Arguments.Contents
            If a.IsUntyped Then InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Untyped_Argument, SubstituteLongDescription(ModProblemTypes.ProblemTypes.Untyped_Argument, a.Name.Value))
        Next
    End Sub
End Class
