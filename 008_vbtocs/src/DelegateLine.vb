''' <summary>
''' Represents a delegate declaration line. Match picks out lines where Delegate is followed by Sub
''' or Function. Parse splits the tokens into modifiers, name, parameter list, return type and array
''' suffix, and ToTargetLanguage reassembles them as a target-language delegate declaration.
''' InsertVBCodeProblems reports the declaration itself and each untyped parameter. Parse clears
''' Arguments and Type first, so a line without parameters or an As clause ends with an empty
''' argument collection and no type.
''' </summary>
Public Class DelegateLine
    Inherits NonAggregateLogicalLine

    Private m_Name As DelegateNameToken
    Private m_Modifiers As ModifierTokenCollection
    Private m_Arguments As ArgumentDefinitionCollection
    Private m_Type As IIdentifierDefinition
    Private m_ArrayDefinition As ArrayDefinitionTokenCollection
    Private m_IsSub As Boolean

    Sub New()
    End Sub
    Sub New(ByVal ul As UndefinedLine)
    MyBase.New(ul)
    End Sub

    Property IsSub() As Boolean
        Get
            Return m_IsSub
        End Get
        Set(ByVal Value As Boolean)
            m_IsSub = Value
        End Set
    End Property
    Property ArrayDefinition() As ArrayDefinitionTokenCollection
        Get
            Return m_ArrayDefinition
        End Get
        Set(ByVal Value As ArrayDefinitionTokenCollection)
            m_ArrayDefinition = Value
        End Set
    End Property
    Property Name() As DelegateNameToken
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
    Overrides Property Modifiers() As ModifierTokenCollection
        Get
            Return m_Modifiers
        End Get
        Set(ByVal Value As ModifierTokenCollection)
            m_Modifiers = Value
        End Set
    End Property
    Overridable Property Arguments() As ArgumentDefinitionCollection
        Get
            ' Created on first read, so callers get an empty collection rather than Nothing when
            ' no parameters were parsed.
            If IsNothing(m_Arguments) Then _
            m_Arguments = New ArgumentDefinitionCollection
            Return m_Arguments
        End Get
        Set(ByVal Value As ArgumentDefinitionCollection)
            m_Arguments = Value
        End Set
    End Property
    Overridable Property Type() As IIdentifierDefinition
        Get
            Return m_Type
        End Get
        Set(ByVal Value As IIdentifierDefinition)
            m_Type = Value
        End Set
    End Property

    Protected Overrides Function Parse() As Boolean
        ' Delegate, Sub or Function and a name need at least three tokens.
        If LogicalTokenCount < 3 Then Return False
        ' The default indexer gives the index of the first Delegate token searched from position
        ' 0, or -1 when there is none.
        Dim iDelegateToken As Integer = Me(GetType(DelegateToken), 0)
        If iDelegateToken = -1 Then Return False
        If Tokens(iDelegateToken + 1).IsSubToken() Then
            IsSub = True
        Else
            IsSub = False
        End If
        ' Everything from the first logical token up to the token before Delegate is taken as
        ' modifiers, such as Public.
        Modifiers = New ModifierTokenCollection(Tokens, FirstLogicalToken.LogicalLineIndex, iDelegateToken - 1)
        Dim lt As Token = LastLogicalToken
        If IsNothing(lt) Then Return False
        ' The name must sit two tokens after Delegate, just past Sub or Function, and still among
        ' the logical tokens.
        If iDelegateToken + 2 > lt.LogicalLineIndex Then Return False
        Name = New DelegateNameToken(Tokens(iDelegateToken + 2))

        Arguments = Nothing
        Type = Nothing
        ' The first left parenthesis opens the parameter list; empty parentheses, as in F(), leave
        ' Arguments unset.
        Dim iLeftParen As Integer = Me(GetType(LeftParenToken), 0)
        Dim iRightParen As Integer = 0
        If Not (iLeftParen = -1) Then
            iRightParen = DirectCast(Tokens.Contents(iLeftParen), LeftParenToken).MatchingRightParenToken().LogicalLineIndex
            If iRightParen = -1 Then Return False
            If Not (iLeftParen = iRightParen - 1) Then
                Arguments = New ArgumentDefinitionCollection(Me, iLeftParen + 1, iRightParen - 1)
            End If
        End If
        ' The last As token is taken as the candidate return-type clause and must be followed by a
        ' type name.
        Dim iAs As Integer = IndexOfLastTokenType(GetType(AsToken))
        If Not (iAs = -1) Then
            If iAs = Tokens.ContentsCount - 1 Then Return False
            ' In Public Delegate Function F(ByVal x As Integer) As String, tokens 0 to 11, the
            ' closing parenthesis is at 9 and the last As at 10, so String becomes the type; in a
            ' Sub whose last As is the parameter's at 7, no type is set. Without parentheses
            ' iRightParen stays 0, so any As counts.
            If iAs >= iRightParen Then
                Type = New TypeNameToken(Tokens.Contents(iAs + 1))

                If iAs + 2 < TokenCount Then
                    ' A parenthesis right after the type name marks an array return type such as
                    ' As String(), which runs to the last right parenthesis.
                    If Tokens.Contents(iAs + 2).IsLeftParenToken() Then
                        ArrayDefinition = New ArrayDefinitionTokenCollection(Tokens, iAs + 2, IndexOfLastTokenType(GetType(RightParenToken)))
                    End If
                End If
            End If

        End If

        Return True


    End Function
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then Return False
            ' Only checks that some Delegate token is followed, within the logical tokens, by Sub
            ' or Function; the name and the rest are left to Parse.
            Dim i As Integer = u.Tokens.IndexOfFirstTokenType(GetType(DelegateToken), -1)
            If i = -1 Then Return False
            Dim l As Token = u.LastLogicalToken
            If IsNothing(l) Then Return False
            If i + 1 > l.LogicalLineIndex Then Return False
            Dim t As Token = u.Tokens(i + 1)

            If t.IsSubToken() OrElse t.IsFunctionToken Then Return True

            Return False


        End Get
    End Property
    Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String = ""
        Dim sModifiers As String = Modifiers.ToTargetLanguage()
        Dim sArgs As String = ""
        If TargetLanguage = ModMain.TargetLanguageType.JSharp Then
            s = "/** @delegate */" & vbCrLf
        End If
        If sModifiers.Length > 0 Then s += sModifiers + " "
        s += "delegate "

        If Not (IsNothing(Arguments)) Then sArgs = Arguments.ToTargetLanguage

        If Not (IsNothing(Type)) Then
            s += Type.ToTargetLanguage()
            If Not (IsNothing(ArrayDefinition)) Then s += ArrayDefinition.ToTargetLanguage()
            s += " "
        Else
            ' Without an As clause, a Sub returns void and a Function falls back to object.
            If IsSub Then
                s += "void "
            Else
                s += "object "
            End If
        End If
        ' The result has the shape modifiers, delegate, return type, then Name(args); the
        ' modifiers part and its space are left out when empty.
        s += Name.ToTargetLanguage() + "(" + sArgs + ");"
        Return s
    End Function
    Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()
        ' Every delegate declaration is reported, whatever its parameters.
        InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Delegate_Declaration, "")
        ' The Arguments getter shown creates an empty collection when none is set, so a delegate
        ' without parameters just adds no further problems.
        For Each a As ArgumentDefinition In Arguments.Contents
            ' Each parameter without a declared type adds a problem whose description names that
            ' parameter.
            If a.IsUntyped() Then InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Untyped_Argument, _
            SubstituteLongDescription(ModProblemTypes.ProblemTypes.Untyped_Argument, DirectCast(a.Name, IdentifierToken).Value))

        Next
    End Sub

End Class
