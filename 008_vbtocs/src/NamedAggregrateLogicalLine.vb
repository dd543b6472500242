''' <summary>
''' Base for named declaration lines such as ModuleLine. It turns one logical line into modifiers,
''' name, generic arguments, argument list, return type with its attributes and array or generic
''' shape, an Implements target and a Handles list. Subclasses pick the anchoring keyword and build
''' the modifier and name objects through the MustOverride hooks. Parse fills the properties from
''' left to right and stops after the name for type lines. InsertVBCodeProblems later reads
''' IsInferredType, Arguments and Implements; Labels, Arguments and Implements are created on first
''' read, so these getters return an empty collection instead of Nothing.
''' </summary>
Public MustInherit Class NamedAggregrateLogicalLine
    Inherits AggregateLogicalLine

    Private m_Name As AggregateNameToken
    Private m_Modifiers As ModifierTokenCollection
    Private _genericArguments As TokenCollection
    Private m_Arguments As ArgumentDefinitionCollection
    Private m_Type As IIdentifierDefinition
    Private _returnGenericDefinition As GenericTypeDefinitionCollection
    Private m_Implements As ImplementsTokenCollection
    Private m_ArrayDefinition As ArrayDefinitionTokenCollection
    Private m_TypeAttributes As ReturnAttributeTokenCollection
    Private m_Labels As Hashtable    ' Holds a collection of labels encountered so far.
    ' In the case of a namespace throughout the namespace.
    ' In the case of a type, throughout the type.
    ' In the case of a module, throughout the module.
    ' In the case of a routine, throughout the routine.
    Private m_IsInferredType As Boolean

    Protected Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' After the base constructor runs, the name token, viewed as an IdentifierToken, is added to
    ''' the project-wide identifier list.
    ''' </summary>
    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
        Project.Identifiers.Add(CType(Name, IdentifierToken))
    End Sub
    Public Property ReturnGenericDefinition() As GenericTypeDefinitionCollection
        Get
            Return _returnGenericDefinition
        End Get
        Set(ByVal Value As GenericTypeDefinitionCollection)
            _returnGenericDefinition = Value
        End Set
    End Property
    Public Property TypeAttributes() As ReturnAttributeTokenCollection
        Get
            Return m_TypeAttributes
        End Get
        Set(ByVal Value As ReturnAttributeTokenCollection)
            m_TypeAttributes = Value
        End Set
    End Property
    Public Property GenericArguments() As TokenCollection
        Get
            Return _genericArguments
        End Get
        Set(ByVal Value As TokenCollection)
            _genericArguments = Value
        End Set
    End Property
    Public Property IsInferredType() As Boolean
        Get
            Return m_IsInferredType
        End Get
        Set(ByVal Value As Boolean)
            m_IsInferredType = Value
        End Set
    End Property
    ''' <summary>
    ''' Assigning Nothing just resets the table, because the getter creates an empty one on the next
    ''' read.
    ''' </summary>
    Public Property Labels() As Hashtable
        Get
            If IsNothing(m_Labels) Then m_Labels = New Hashtable
            Return m_Labels
        End Get
        Set(ByVal Value As Hashtable)
            m_Labels = Value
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
    Public Property Name() As AggregateNameToken
        Get
            Return m_Name
        End Get
        Set(ByVal Value As AggregateNameToken)
            m_Name = Value
        End Set
    End Property
    ''' <summary>
    ''' Parse calls these hooks. IdentifyingTokenType gives the keyword whose position separates the
    ''' modifiers from the name, CreateModifierCollection wraps the tokens before it, and
    ''' CreateNameToken wraps the token after it. ModuleLine answers with ModuleToken,
    ''' ModuleModifierTokenCollection and ModuleNameToken.
    ''' </summary>
    Protected MustOverride Function CreateNameToken(ByVal t As Token) As AggregateNameToken
    Protected MustOverride ReadOnly Property IdentifyingTokenType() As System.Type
    Protected MustOverride Function CreateModifierCollection( _
            ByVal tokens As TokenCollection, _
            ByVal startIndex As Integer, _
            ByVal endIndex As Integer) As ModifierTokenCollection
    Public Overrides Function IsNamedAggregateLogicalLine() As Boolean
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
    ''' <summary>
    ''' Parse sets this to Nothing when no list is collected; the getter then yields an empty
    ''' collection, which the argument loop in InsertVBCodeProblems needs.
    ''' </summary>
    Public Overridable Property Arguments() As ArgumentDefinitionCollection
        Get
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
    Public Property [Implements]() As ImplementsTokenCollection
        Get
            If IsNothing(m_Implements) Then m_Implements = New ImplementsTokenCollection
            Return m_Implements
        End Get
        Set(ByVal Value As ImplementsTokenCollection)
            m_Implements = Value
        End Set
    End Property
    ''' <summary>
    ''' Overriding this to True makes Parse give a line with no return As an inferred Object type,
    ''' which InsertVBCodeProblems reports as untyped.
    ''' </summary>
    Protected Overridable Function ReturnTypeRequired() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Returns False when the line lacks the expected shape: fewer than two logical tokens, no
    ''' identifying keyword, or an As or Implements with nothing after it. Otherwise it returns
    ''' True. Each step uses indices found by the step before it.
    ''' </summary>
    Protected Overrides Function Parse() As Boolean
        With Me
            If LogicalTokenCount < 2 Then Return False

            ' Check for external routines.
            If .IsRoutineLineAbstract Then CType(Me, RoutineLineAbstract).CheckForExternalRoutine()

            ' At least two Logical tokens, parse the routine, property or type as appropriate.
            ' Aggregate References.
            Dim atjx As Integer = Me.IndexOfNextToken(Me.IdentifyingTokenType, 0)
            ' atjx is the keyword's index: in 'Public Module Tools' it is the Module token, so
            ' 'Public' becomes the modifiers and 'Tools' the name.
            If atjx = -1 Then Return False
            Dim t As Token = Me.FirstLogicalToken
            If IsNothing(t) Then Return False
            .Modifiers = CreateModifierCollection(Me.Tokens, t.LogicalLineIndex, atjx - 1)
            ' A Default modifier registers this line as the containing type's default property, so
            ' ContainingTypeLine must be set for such lines.
            If .Modifiers.IsDefault Then Me.ContainingTypeLine.DefaultProperty = Me
            ' Name and Arguments.
            Dim jName As Integer
            Dim t2 As Token
            jName = atjx + 1
            t2 = Me.Tokens.Contents(atjx + 1)
            .Name = CreateNameToken(CType(t2, Token))


            ' Type lines keep only their modifiers and name; arguments, return type, Implements
            ' and Handles are not parsed for them.
            If .IsTypeLine Then Return True

            t = t2.NextLogicalToken

            Dim ai As Integer
            Dim agt As Integer

            ' Handle the GENERIC tokens if necessary
            ' Next, check to see if we're dealing with GENERIC definitions
            ' Looks like:  (Of T)
            If t IsNot Nothing AndAlso t.IsLeftParenToken() Then
                ' For 'Function F(Of T)(x As T) As T' the first '(' is followed by Of, so '(Of T)'
                ' becomes GenericArguments, and the second pair of parentheses sets ai and agt
                ' before the jump to CollectArguments.
                Dim gLeft As LeftParenToken = CType(t, LeftParenToken)
                t = t.NextLogicalToken
                If t IsNot Nothing AndAlso t.IsOfToken Then

                    ' Jump past the GENERIC arguments

                    ' Found the start of a generic argument list
                    Dim gRight As RightParenToken = gLeft.MatchingRightParenToken()
                    If gRight IsNot Nothing Then
                        GenericArguments = New TokenCollection(Tokens, gLeft.LogicalLineIndex(), gRight.LogicalLineIndex())
                        t = gRight.NextLogicalToken
                        If t IsNot Nothing AndAlso t.IsLeftParenToken Then

                            ' Real arguments start on the next logical token

                            ' The VB Arguments in this case are encoded behind the
                            ' the generic arguments.  Skip over that

                            ai = t.LogicalLineIndex()
                            agt = CType(t, LeftParenToken).MatchingRightParenToken.LogicalLineIndex
                            GoTo CollectArguments
                        End If
                    End If
                End If
            End If

            ' Reached unless the generic path jumped ahead. The first '(' after the name is taken
            ' as the argument list, and Arguments stays Nothing unless a list is collected.
            .Arguments = Nothing
            ai = Me.IndexOfNextToken(GetType(LeftParenToken), jName)
            ' agt stays 0 when there are no parentheses, so any As on the line counts as the
            ' return type below.
            agt = 0
            If ai = -1 Then GoTo ArgumentsDone
            agt = CType(Me.Tokens.Contents(ai), LeftParenToken).MatchingRightParenToken.LogicalLineIndex
            If agt = -1 Then Return False
            ' An empty pair, as in 'Sub S()', has ')' directly after '(' and builds no argument
            ' collection.
            If ai = agt - 1 Then GoTo ArgumentsDone
CollectArguments:
            ' The range lies strictly inside the parentheses: with '(' at 2 and ')' at 6 it covers
            ' 3 to 5.
            .Arguments = New ArgumentDefinitionCollection(Me, ai + 1, agt - 1)
ArgumentsDone:
            ' Return Type.
            .Type = Nothing
            .IsInferredType = False
            ' An As at or before the argument list's closing paren belongs to an argument, as in
            ' 'Function F(x As Integer)', so such a line has no return As.
            Dim ail As Integer = Me.IndexOfLastTokenType(GetType(AsToken))

            If ail = -1 OrElse ail < agt Then
                If Me.ReturnTypeRequired Then
                    .Type = New TypeNameToken(Me.Tokens, Me.LastLogicalTokenIndex, "Object", LastLogicalToken.IsInAttribute)
                    .IsInferredType = True
                End If
            Else
                If ail = Me.Tokens.ContentsCount - 1 Then Return False
                Dim RetAttributeStartIdx As Integer
                Dim RetAttributeEndIdx As Integer
                ' For 'As <Attr> T' the scan runs from the attribute start to its end token, that
                ' range goes to TypeAttributes, and the type is the token after it. Without an
                ' attribute, the end index is the As itself.
                If Me.Tokens.Token(ail + 1).IsAttributeStartToken Then
                    RetAttributeStartIdx = ail + 1
                    RetAttributeEndIdx = ail + 2
                    While RetAttributeEndIdx < Me.Tokens.ContentsCount - 1 AndAlso Not Me.Tokens.Token(RetAttributeEndIdx).IsAttributeEndToken
                        RetAttributeEndIdx += 1
                    End While
                    Me.TypeAttributes = New ReturnAttributeTokenCollection(Me.Tokens, RetAttributeStartIdx, RetAttributeEndIdx)
                Else
                    RetAttributeStartIdx = -1
                    RetAttributeEndIdx = ail
                End If
                .Type = New TypeNameToken(Me.Tokens.Token(RetAttributeEndIdx + 1))

                ' Deal with return array definitions
                Dim asTokenIndex As Integer = RetAttributeEndIdx + 1
                ' asTokenIndex is the type name's index. A '(' after it opens a generic return
                ' type when Of follows, as in 'As List(Of T)', or else an array shape, as in 'As
                ' Integer()'; both are closed by the line's last ')'.
                If asTokenIndex + 1 < Me.TokenCount() AndAlso Me.Token(asTokenIndex + 1).IsLeftParenToken Then
                    Dim lastRightParenIndex As Integer = Me.IndexOfLastTokenType(GetType(RightParenToken))
                    If Me.Token(asTokenIndex + 2).IsOfToken Then
                        ' GENERIC return type
                        Me.ReturnGenericDefinition = New GenericTypeDefinitionCollection(Me, asTokenIndex + 2, lastRightParenIndex - 1)
                    Else
                        ' ARRAY return type
                        Me.ArrayDefinition = New ArrayDefinitionTokenCollection(Me.Tokens, asTokenIndex + 1, lastRightParenIndex)
                    End If
                End If
            End If


            ' Implements list.
            Dim ii As Integer = Me.IndexOfLastTokenType(GetType(ImplementsToken))
            ' Only the token right after the last Implements is recorded, and it is then taken out
            ' of the identifier reference tokens; an Implements as the final token rejects the
            ' line.
            If ii = -1 Then GoTo JUSTDOIT
            If ii = Me.Tokens.ContentsCount - 1 Then Return False
            Dim irt As IdentifierReferenceToken = CType(Me.Tokens.Contents(ii + 1), IdentifierReferenceToken)
            .Implements.Add(irt)
            irt.RemoveFromIdentifierReferenceTokens()

            ' Handle List.
JUSTDOIT:
            ' A Handles clause is parsed through SubLine, so the cast throws InvalidCastException
            ' on any other line type; ParseHandles starts after Handles and decides Parse's
            ' result.
            Dim aij As Integer = Me.IndexOfLastTokenType(GetType(HandlesToken))
            If aij = -1 Then Return True
            Return CType(Me, SubLine).ParseHandles(aij + 1)
        End With
    End Function
    ' See if routine takes arguments.
    Public Overridable ReadOnly Property TakesArguments() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides ReadOnly Property IsStartupObject() As Boolean
        Get
            ' Cannot be the startup object of a Whidbey project.
            If Project.IsVS2005 Then Return False

            ' The name must be the startup object and there must be no Main.
            If Me.Name.FullyQualifiedName.ToUpper = Project.StartupObject.ToUpper _
                    AndAlso Not Identifiers("MAIN") Then Return True

            ' Not an instance.
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Applies when there is no containing type line or when it is a namespace line. There, a name
    ''' with a non-empty ModuleName gets Shared forced on Modifiers, which Parse must already have
    ''' set.
    ''' </summary>
    Public Sub ForceSharedIfInModule()
        ' Force Shared for all routines within a Module.
        If ContainingTypeLine Is Nothing OrElse ContainingTypeLine.IsNamespaceLine Then
            If Name.ModuleName <> "" Then Modifiers.ForceShared()
        End If
    End Sub
    ''' <summary>
    ''' The argument loop reads Arguments through its getter, so a line without an argument list
    ''' runs an empty loop rather than failing on Nothing.
    ''' </summary>
    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()

        If Me.ReturnTypeRequired AndAlso Me.IsInferredType Then
            If IsFunctionLine() Then
                InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Untyped_Function, SubstituteLongDescription( _
                      ProblemTypes.Untyped_Function, CType(Name, IdentifierToken).Value))
            End If
            If IsPropertyLine() Then
                InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Untyped_Property, SubstituteLongDescription( _
                     ProblemTypes.Untyped_Property, CType(Name, IdentifierToken).Value))
            End If
        End If
        ' Untyped routine arguments.
        Dim ar As ArgumentDefinition
        For Each ar In Arguments.Contents
            If ar.IsUntyped Then
                InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Untyped_Argument, SubstituteLongDescription( _
                      ProblemTypes.Untyped_Argument, CType(ar.Name, IdentifierToken).Value))
            End If
        Next ar


        ' Same names of interface and implementation methods.
        If IsNameDifferentFromInterfaceName() Then
            InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Interface_Implementation_Method_Different_Name, "")
        End If

    End Sub
    ''' <summary>
    ''' Compares each implemented reference's LastTerm.g with the name, both upper-cased. It returns
    ''' True on the first mismatch and False when all of them match or Implements is empty.
    ''' </summary>
    Public Function IsNameDifferentFromInterfaceName() As Boolean
        ' Determine if the interface method names and the implementation names
        ' are the same.
        For Each i As IdentifierReferenceToken In [Implements].Contents
            If i.LastTerm.g.ToUpper() <> CType(Name, IdentifierToken).Value.ToUpper() Then Return True
        Next i
        Return False
    End Function
    ''' <summary>
    ''' Empty when Parse recorded no return attribute; otherwise the attribute text followed by a
    ''' CRLF line break.
    ''' </summary>
    Public Function TypeAttributesToTargetLanguage() As String
        If IsNothing(m_TypeAttributes) Then Return ""
        Return TypeAttributes.ToTargetLanguage("") & vbCrLf
    End Function
End Class
