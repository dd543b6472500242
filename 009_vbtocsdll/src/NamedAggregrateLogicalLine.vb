''' <summary>
''' The base for declaration lines that carry a name. Parse splits a line into modifiers, name,
''' generic arguments, argument list, return type, Implements target and Handles list. Subclasses
''' supply the keyword type, the name token and the modifier collection.
''' </summary>
Public MustInherit Class NamedAggregrateLogicalLine
    Inherits AggregateLogicalLine

#Region "Identifiers"

    '---------------------------------------------------------------------------
    '   The elements of a namespace line. A namespace line can have all of the
    '   information associated with a class or module, which are modifiers, the
    '   name of the line itself, and implemented methods. Modifiers and 
    '   implemented methods are inherited from class or module. This class
    '   contains the name and the name of the namespace.
    '---------------------------------------------------------------------------

    '---------------------------------------------------------------------------
    '   The Class Name, according to VB. This includes the term and the
    '   directly-enclosing namespace.
    '---------------------------------------------------------------------------
    Private m_Name As AggregateNameToken

    '---------------------------------------------------------------------------
    '   The modifiers that the class has. If a class is declared in a module,
    '   its modifiers are all Shared (or static). For private classes, their
    '   modifiers are public.
    '---------------------------------------------------------------------------
    Private m_Modifiers As ModifierTokenCollection

    ''' <summary>
    ''' Holds the tokens from the "(" to the matching ")" of a "(Of ...)" list after the name, with
    ''' both parentheses included. It is Nothing when there is no such list.
    ''' </summary>
    Private _genericArguments As TokenCollection
    ''' <summary>
    ''' Parse sets this to Nothing when the line has no argument list. The Arguments getter then
    ''' returns an empty collection.
    ''' </summary>
    Private m_Arguments As ArgumentDefinitionCollection
    ''' <summary>
    ''' The return type. It is Nothing when there is no As clause, unless ReturnTypeRequired, in
    ''' which case it is Object.
    ''' </summary>
    Private m_Type As IIdentifierDefinition
    ''' <summary>
    ''' Set when the return type is itself generic, e.g. "As List(Of T)".
    ''' </summary>
    Private _returnGenericDefinition As GenericTypeDefinitionCollection

    '---------------------------------------------------------------------------
    '   The interfaces that this class implements
    '---------------------------------------------------------------------------
    Private m_Implements As ImplementsTokenCollection

    '---------------------------------------------------------------------------
    '   This is used when a method definition returns an array, i.e., the
    '   return type is followed by "(" ")".
    '---------------------------------------------------------------------------
    Private m_ArrayDefinition As ArrayDefinitionTokenCollection

    '---------------------------------------------------------------------------
    '   This variable is used to create the attributes tokens that precede a
    '   method's signature. These are the attributes with Target=Return.
    '---------------------------------------------------------------------------
    Private m_TypeAttributes As ReturnAttributeTokenCollection

    Private m_Labels As Hashtable

    '---------------------------------------------------------------------------
    '   This member denotes whether or not a method type has not been
    '   formally declared or declared as an inferred type, e.g., "As Int32" vs.
    '   "As Object". The types are set for untyped methods when possible.
    '---------------------------------------------------------------------------
    Private m_IsInferredType As Boolean

#End Region

#Region "Properties"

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

    ''' <summary>
    ''' True only when Parse supplied Object for a missing return type. InsertVBCodeProblems reports
    ''' those lines as untyped.
    ''' </summary>
    Public Property IsInferredType() As Boolean
        Get
            Return m_IsInferredType
        End Get
        Set(ByVal Value As Boolean)
            m_IsInferredType = Value
        End Set
    End Property

    '---------------------------------------------------------------------------
    '   This is a list of labels in the method. It is created in method-based
    '   classes in the initialization step.
    '---------------------------------------------------------------------------
    Public Property Labels() As Hashtable
        Get
            ' The table is created on first read, so callers never get Nothing. Assigning Nothing
            ' only resets it until the next read.
            If IsNothing(m_Labels) Then
                m_Labels = New Hashtable
            End If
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

    Public Overridable Property Arguments() As ArgumentDefinitionCollection
        Get
            ' Because the collection is created here when missing, InsertVBCodeProblems can loop
            ' over the arguments without checking for Nothing.
            If IsNothing(m_Arguments) Then
                m_Arguments = New ArgumentDefinitionCollection
            End If
            Return m_Arguments
        End Get
        Set(ByVal Value As ArgumentDefinitionCollection)
            m_Arguments = Value
        End Set
    End Property

    '---------------------------------------------------------------------------
    '   Conceptually, all types are classes.
    '---------------------------------------------------------------------------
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
            ' The collection is created on first read, so Parse can add to it directly.
            If IsNothing(m_Implements) Then
                m_Implements = New ImplementsTokenCollection
            End If
            Return m_Implements
        End Get
        Set(ByVal Value As ImplementsTokenCollection)
            m_Implements = Value
        End Set
    End Property

#End Region

#Region "Constructors"

    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal ul As UndefinedLine)

        MyBase.New(ul)

        '---------------------------------------------------------------------------
        '   An aggregation logical line's name is also an identifier.
        '---------------------------------------------------------------------------
        Project.Identifiers.Add(Name)
    End Sub

#End Region

#Region "Setting Methods"

    ''' <summary>
    ''' Parse calls all three: the keyword type finds the declaration keyword, and the other two
    ''' build the subclass's own name token and modifier collection.
    ''' </summary>
    Protected MustOverride Function CreateNameToken(ByVal t As Token) As AggregateNameToken
    Protected MustOverride ReadOnly Property IdentifyingTokenType() As System.Type
    Protected MustOverride Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection

    ''' <summary>
    ''' Overridden to True by lines that must have a return type. When no As clause is found, such
    ''' lines get Object and are flagged as untyped.
    ''' </summary>
    Protected Overridable Function ReturnTypeRequired() As Boolean
        Return False
    End Function

    Protected Overrides Function Parse() As Boolean

        ' A declaration needs at least a keyword and a name.
        If LogicalTokenCount < 2 Then Return False

        If IsRoutineLineAbstract() Then
            DirectCast(Me, RoutineLineAbstract).CheckForExternalRoutine()
        End If

        Dim keywordIndex As Integer
        Dim typeIndex As Integer
        Dim handlesIndex As Integer
        Dim implementsIndex As Integer
        Dim leadingToken As Token
        Dim nameToken As Token
        Dim nextToken As Token
        Dim genericLeftParen As LeftParenToken
        Dim matchingRightParen As RightParenToken
        Dim argumentsLeftParenIndex As Integer
        Dim closingParenIndex As Integer
        Dim typeNameIndex As Integer

        '---------------------------------------------------------------------------
        '   If no syntax tokens exist, then we're looking at something like just
        '   the modifiers, which is not a class, module, etc.
        '---------------------------------------------------------------------------
        keywordIndex = IndexOfFirstTokenType(IdentifyingTokenType)
        If keywordIndex = -1 Then Return False

        '---------------------------------------------------------------------------
        '   If there are no logical tokens, like as for erronous lines
        '   with compressed text, then quit.
        '---------------------------------------------------------------------------
        leadingToken = FirstLogicalToken
        If IsNothing(leadingToken) Then Return False

        ' Modifiers are the tokens from the first logical token up to just before the keyword. For
        ' example, in "Public Shared Function F" the keyword is at index 2, so the modifiers are
        ' at indexes 0 to 1.
        Modifiers = CreateModifierCollection(Me.Tokens, leadingToken.LogicalLineIndex, keywordIndex - 1)
        ' A Default modifier makes this line the default property of its containing type, so
        ' ContainingTypeLine must exist whenever Default is present.
        If Modifiers.IsDefault Then
            Me.ContainingTypeLine.DefaultProperty = Me
        End If
        ' The name is taken as the token right after the keyword, which assumes one follows it.
        nameToken = Me.Tokens.Contents.Item(keywordIndex + 1)


        Name = CreateNameToken(nameToken)

        '---------------------------------------------------------------------------
        '   Break out if we have a type statement.
        '---------------------------------------------------------------------------
        If Me.IsTypeLine Then
            ' Type lines keep only their modifiers and name. Arguments, return type and everything
            ' after are not parsed.
            Return True
        End If

        '---------------------------------------------------------------------------
        '   Check for a generic definition. We can check it here since there
        '   are no Arguments.
        '---------------------------------------------------------------------------

        nextToken = nameToken.NextLogicalToken
        ' This is the generic form, a name followed by "(Of ...)". If a second "(" follows that
        ' list, it bounds the arguments, e.g. "Sub F(Of T)(x As T)".
        If Not nextToken Is Nothing _
            AndAlso nextToken.IsLeftParenToken() Then

            genericLeftParen = nextToken

            nextToken = nextToken.NextLogicalToken
            If Not nextToken Is Nothing AndAlso nextToken.IsOfToken Then

                '---------------------------------------------
                '   Now we've got the keyword "Of". From here,
                '   we must have the rest.
                '---------------------------------------------
                matchingRightParen = genericLeftParen.MatchingRightParenToken
                If Not matchingRightParen Is Nothing Then


                    ' GenericArguments includes both parentheses and the Of keyword.
                    GenericArguments = New TokenCollection(Me.Tokens, genericLeftParen.LogicalLineIndex, matchingRightParen.LogicalLineIndex)

                    nextToken = matchingRightParen.NextLogicalToken
                    If Not nextToken Is Nothing AndAlso nextToken.IsLeftParenToken Then

                        argumentsLeftParenIndex = nextToken.LogicalLineIndex
                        ' The argument list is bounded by the second pair of parentheses, and its
                        ' matching ")" is assumed to exist.
                        closingParenIndex = CType(nextToken, LeftParenToken).MatchingRightParenToken.LogicalLineIndex

                        ' The search below is skipped because it would find the first "(", which
                        ' opens the Of list.
                        GoTo ClassNameAndDefinitionHaveBeenDetermined

                    Else
                        Arguments = Nothing
                        closingParenIndex = matchingRightParen.LogicalLineIndex
                        GoTo ArgumentsHaveBeenDetermined
                    End If

                End If

            End If

        End If

        '---------------------------------------------------------------------------
        '   If we've come this far, then we found no arguments.
        '---------------------------------------------------------------------------
        Arguments = Nothing

        ' Otherwise the first "(" on the line opens the argument list. The value -1 means there is
        ' no list.
        argumentsLeftParenIndex = IndexOfFirstTokenType(GetType(LeftParenToken))
        ' The value is left at 0 when there is no list, so any As token found later counts as the
        ' return type clause.
        closingParenIndex = 0
        If argumentsLeftParenIndex = -1 Then GoTo ArgumentsHaveBeenDetermined
        matchingRightParen = DirectCast(Me.Tokens.Contents.Item(argumentsLeftParenIndex), LeftParenToken).MatchingRightParenToken
        If matchingRightParen Is Nothing Then Return False
        closingParenIndex = matchingRightParen.LogicalLineIndex
        ' A "(" with no matching ")" cannot be parsed.
        If closingParenIndex = -1 Then Return False
        ' An empty list "()" has its parentheses side by side, so Arguments stays Nothing.
        If argumentsLeftParenIndex = closingParenIndex - 1 Then GoTo ArgumentsHaveBeenDetermined

ClassNameAndDefinitionHaveBeenDetermined:
        ' The arguments are the tokens strictly between the parentheses. For example, "(a, b)" at
        ' indexes 3 to 7 gives 4 to 6.
        Arguments = New ArgumentDefinitionCollection(Me, argumentsLeftParenIndex + 1, closingParenIndex - 1)

ArgumentsHaveBeenDetermined:
        '---------------------------------------------------------------------------
        '   C# does not have return values for constructors.
        '---------------------------------------------------------------------------
        Type = Nothing
        IsInferredType = False

        ' The last As on the line is taken, so As tokens inside the argument list are passed over
        ' when a return type follows the list. An As found before the closing ")" belongs to an
        ' argument and means there is no return type.
        typeIndex = Me.IndexOfLastTokenType(GetType(AsToken))
        '----------------------------------------------------------------------------
        '   If no type is denoted or the implied type is inside the generic
        '   definition, then we have an untyped method whose type we may be able
        '   to set later during initialization. Only functions and properties
        '   must go through this call.
        '----------------------------------------------------------------------------
        If typeIndex = -1 OrElse typeIndex < closingParenIndex Then
            If ReturnTypeRequired() Then
                ' No source token names this type, so it is positioned at the last logical token.
                Type = New TypeNameToken(Me.Tokens, LastLogicalTokenIndex, "Object", LastLogicalToken.IsInAttribute)
                ' This marks the type as supplied rather than written. InsertVBCodeProblems
                ' reports it as an untyped function or property.
                IsInferredType = True
            End If
        Else
            '-------------------------------------------------------------------------
            '   If the last token is the "As" keyword, then we have a syntax problem,
            '   unless we're dealing with erroneous code with a formatted string.
            '-------------------------------------------------------------------------
            If typeIndex = Me.Tokens.ContentsCount - 1 Then Return False

            Dim temp As Integer
            ' An attribute block between As and the type name, e.g. "As <Attr()> Integer", is
            ' split off into TypeAttributes. The type name is then the token after the block's
            ' end.
            If Me.Tokens.Token(typeIndex + 1).IsAttributeStartToken Then
                temp = typeIndex + 2
                ' The scan stops at the attribute end token or at the last token of the line.
                While temp < Me.Tokens.ContentsCount - 1 AndAlso Not Me.Tokens.Token(temp).IsAttributeEndToken
                    temp += 1
                End While
                ' The collection spans from the attribute start to the end token, both included.
                TypeAttributes = New ReturnAttributeTokenCollection(Me.Tokens, typeIndex + 1, temp)
                typeNameIndex = temp + 1
            Else
                typeNameIndex = typeIndex + 1
            End If

            '-------------------------------------------------------------------------
            '   Make the type
            '-------------------------------------------------------------------------
            Type = New TypeNameToken(Me.Tokens.Token(typeNameIndex))

            '-------------------------------------------------------------------------
            '   Check for array definitions
            '-------------------------------------------------------------------------
            If typeNameIndex + 1 < TokenCount AndAlso Me.Token(typeNameIndex + 1).IsLeftParenToken Then
                ' The last ")" on the line is taken as the close of the type's parentheses, since
                ' the return type comes after the argument list.
                Dim typeRightParenIndex As Integer = Me.IndexOfLastTokenType(GetType(RightParenToken))

                If Me.Token(typeNameIndex + 2).IsOfToken Then
                    ' The definition spans from Of to the token before the closing ")", e.g. "As
                    ' List(Of T)" gives "Of T".
                    ReturnGenericDefinition = New GenericTypeDefinitionCollection(Me, typeNameIndex + 2, typeRightParenIndex - 1)
                Else
                    ' Array brackets keep both parentheses, e.g. "As Integer()".
                    ArrayDefinition = New ArrayDefinitionTokenCollection(Me.Tokens, typeNameIndex + 1, typeRightParenIndex)
                End If
            End If

        End If

        '---------------------------------------------------------------------------
        '   Get the list of interfaces that the class implements.
        '---------------------------------------------------------------------------
        implementsIndex = Me.IndexOfLastTokenType(GetType(ImplementsToken))
        If implementsIndex <> -1 Then
            '-------------------------------------------------------------------------
            '   Syntax error
            '-------------------------------------------------------------------------
            If implementsIndex = Me.Tokens.ContentsCount - 1 Then Return False

            Dim implementedInterface As IdentifierReferenceToken

            '-------------------------------------------------------------------------
            '   Get the one method we're implementing
            '-------------------------------------------------------------------------
            implementedInterface = DirectCast(Me.Tokens.Contents.Item(implementsIndex + 1), IdentifierReferenceToken)

            [Implements].Add(implementedInterface)
            implementedInterface.RemoveFromIdentifierReferenceTokens()

        End If

        '---------------------------------------------------------------------------
        '   Look for the handles list. Note that VB.NET demands this list be
        '   at the end of the routine line.
        '---------------------------------------------------------------------------
        handlesIndex = Me.IndexOfLastTokenType(GetType(HandlesToken))
        ' When a Handles list is present, Parse returns the result of SubLine.ParseHandles. The
        ' cast assumes that only Sub lines carry Handles.
        If handlesIndex <> -1 Then Return DirectCast(Me, SubLine).ParseHandles(handlesIndex + 1)

        Return True

    End Function

#End Region

    ''' <summary>
    ''' Lines of this base type take no arguments. Subclasses whose declarations do must override
    ''' this.
    ''' </summary>
    Public Overridable ReadOnly Property TakesArguments() As Boolean
        Get
            Return False
        End Get
    End Property

    '===============================================================================
    '   Identifies the startup object: the class must be the project's Startup
    '   Object and must not define a Main routine of its own. Projects from
    '   VS2005 are never treated this way.
    '===============================================================================
    Public Overrides ReadOnly Property IsStartupObject() As Boolean
        Get
            If Project.IsVS2005 Then Return False
            ' The names are compared upper-cased, so differences in case from the project's
            ' startup object setting do not matter. An Identifiers entry for MAIN means the class
            ' defines its own Main.
            If Me.Name.FullyQualifiedName.ToUpper = Project.StartupObject.ToUpper AndAlso Not Identifiers("MAIN") Then
                Return True
            End If
            Return False
        End Get
    End Property

#Region "Conversion Methods"

    Public Sub ForceSharedIfInModule()
        '-------------------------------------------------------------------------
        '   If the containing namespace is also implied, then we're in a code
        '   model, whereby the "module" within the namespace has become a class
        '   that cannot be instantiated and whose members are all declared to
        '   be shared.
        '-------------------------------------------------------------------------
        If ContainingTypeLine Is Nothing OrElse ContainingTypeLine.IsNamespaceLine Then
            ' Only lines whose name carries a module name are forced to Shared. Top-level lines
            ' without one keep their modifiers.
            If Name.ModuleName <> "" Then
                Modifiers.ForceShared()
            End If
        End If
    End Sub

#End Region

#Region "Analysis Methods"

    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()

        '---------------------------------------------------------------------------
        '   If a function has no type declaration--or it's untyped--there may be
        '   a runtime problem.
        '---------------------------------------------------------------------------
        If Me.ReturnTypeRequired AndAlso IsInferredType Then
            ' Functions and properties each have their own problem type. The description is filled
            ' in with the line's name.
            If Me.IsFunctionLine Then
                ModDatabase.InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Untyped_Function, _
                        ModDatabase.SubstituteLongDescription(ModProblemTypes.ProblemTypes.Untyped_Function, Name.Value))
            End If
            If Me.IsPropertyLine Then
                ModDatabase.InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Untyped_Property, _
                        ModDatabase.SubstituteLongDescription(ModProblemTypes.ProblemTypes.Untyped_Property, Name.Value))
            End If
        End If

        Dim arg As ArgumentDefinition
        ' Arguments is never Nothing here, because its getter creates an empty collection.
        For Each arg In Arguments.Contents
            If arg.IsUntyped Then
                ModDatabase.InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Untyped_Argument, _
                        ModDatabase.SubstituteLongDescription(ModProblemTypes.ProblemTypes.Untyped_Argument, arg.Name.Value))
            End If
        Next

        ' This is reported when an implemented member's name differs from this line's name, e.g.
        ' "Sub Foo Implements IBar.Bar".
        If IsNameDifferentFromInterfaceName() Then
            ModDatabase.InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Interface_Implementation_Method_Different_Name, _
                "")
        End If


    End Sub

    Public Function IsNameDifferentFromInterfaceName() As Boolean
        Dim implementedToken As IdentifierReferenceToken
        For Each implementedToken In Me.[Implements].Contents
            ' The names are compared upper-cased since VB names ignore case. Only the last term,
            ' the member name, is compared.
            If implementedToken.LastTerm.Text.ToUpper <> Me.Name.Value.ToUpper Then
                Return True
            End If
        Next
        ' The result is also False when nothing is implemented.
        Return False
    End Function

    Public Function TypeAttributesToTargetLanguage() As String
        ' Reading the field keeps the result empty when Parse found no return attributes.
        ' Otherwise a line break follows the attributes so the declaration starts on its own line.
        If IsNothing(m_TypeAttributes) Then
            Return ""
        Else
            Return TypeAttributes.ToTargetLanguage + vbCrLf
        End If
    End Function

#End Region

End Class
