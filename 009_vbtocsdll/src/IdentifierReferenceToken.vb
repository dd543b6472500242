''' <summary>
''' Represents an identifier that refers to a definition elsewhere. Each new instance registers
''' itself with the project's reference list. ResolveIdentifier first expands With prefixes, swaps
''' built-in type keywords and parses calling arguments. It then resolves the first term through a
''' long chain of lookups, resolves each later term from the term before it, and records results in
''' a shared cache. Definition and Type read through the last term, so both are Nothing until
''' resolution succeeds. The output methods use the resolved definition to choose the emitted text
''' and to turn parenthesis pairs into array brackets. Failed lookups raise conversion events on the
''' project, and caught exceptions go to HandleException.
''' </summary>
Public Class IdentifierReferenceToken
    Inherits IdentifierToken

#Region "Variables"
    ''' <summary>
    ''' When True, ToTargetLanguage appends a ")" after the token's text. Only outside code sets it,
    ''' and it starts as False.
    ''' </summary>
    Private m_OutputRightParenAfterToken As Boolean = False
    ''' <summary>
    ''' Set by ParseCallingArguments from the tokens between the following parenthesis pair. It
    ''' stays Nothing until a "(" with a matching ")" follows the token, and CallingArgumentsCount
    ''' treats Nothing as zero arguments.
    ''' </summary>
    Private m_CallingArguments As ArgumentCollection
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Every constructor ends by registering the token in the project's reference list. This runs
    ''' after the base constructor, because AddToIdentifierReferenceTokens needs Project and
    ''' IsTypeNameToken to be set up.
    ''' </summary>
    Public Sub New()

        AddToIdentifierReferenceTokens()

    End Sub
    Public Sub New(ByVal t As Token)

        MyBase.New(t)

        AddToIdentifierReferenceTokens()

    End Sub
    ''' <summary>
    ''' When isInAttribute is True, ResolveIdentifier later returns at once and ToTargetLanguage
    ''' skips its ":=" check.
    ''' </summary>
    Public Sub New( _
                ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
                ByVal logicalLineIndex As Integer, _
                ByVal value As String, _
                ByVal isInAttribute As Boolean)

        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute)

        AddToIdentifierReferenceTokens()

    End Sub
#End Region

#Region "Properties"

    Public Property CallingArguments() As ArgumentCollection
        Get
            Return m_CallingArguments
        End Get
        Set(ByVal Value As ArgumentCollection)
            m_CallingArguments = Value
        End Set
    End Property

    Public Property OutputRightParenAfterToken() As Boolean
        Get
            Return m_OutputRightParenAfterToken
        End Get
        Set(ByVal Value As Boolean)
            m_OutputRightParenAfterToken = Value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Returns True only if all of these hold: the token is resolved, it does not follow New, and
    ''' its definition is a default property or a type with a default property that takes no
    ''' arguments of its own. In addition, the next tokens must be "(" followed by anything but ")".
    ''' Example: for "col(i)", where col's type has a default property, "(" and then "i" give True,
    ''' while "col()" gives False. FixDefaultPropertyReference relies on this to turn the pair into
    ''' brackets.
    ''' </summary>
    Public Function ReferencesDefaultProperty() As Boolean
        ' returns true if this identifier reference token is referencing the
        ' default property of the object.  If it is true then a left paren token 
        ' his token should be followed by a right paren token

        If IsNothing(Definition) = True Then
            Return False
        End If

        Dim prevToken As Token = PrevLogicalToken
        ' After New the parentheses hold constructor arguments, not an index.
        If IsNothing(prevToken) = False AndAlso prevToken.IsNewToken Then Return False

        If Definition.IsDefaultProperty OrElse ( _
            Definition.IsTypeWithDefaultProperty AndAlso Definition.Arguments.ContentsCount = 0) Then
            Dim nextToken As Token = NextLogicalToken
            If IsNothing(nextToken) = True Then
                Return False
            End If
            If nextToken.IsLeftParenToken = False Then
                Return False
            End If
            nextToken = nextToken.NextLogicalToken
            If IsNothing(nextToken) = True Then
                Return False
            End If
            ' Empty parentheses carry no index, so they are not a default-property access.
            If nextToken.IsRightParenToken = True Then
                Return False
            End If
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Follows a fixed chain and returns False at the first broken link. Type must be an
    ''' IdentifierReferenceToken, its definition must be an IdentifierToken, and that token's
    ''' logical line must be a ClassLine. Only then is the ClassLine asked whether it has a default
    ''' property. Exceptions are reported and also give False.
    ''' </summary>
    Private Function ReferencesTypeWithDefaultProperty() As Boolean
        ' returns true if the primary definition of this identifier reference 
        ' token is a type with a default property

        Try
            If IsNothing(Type) = True Then
                Return False
            End If
            If Type.IsIdentifierToken = False Then
                Return False
            End If
            If CType(Type, IdentifierToken).IsIdentifierReferenceToken = False Then
                Return False
            End If

            Dim def1 As IIdentifierDefinition = CType(Type, IdentifierReferenceToken).Definition
            If IsNothing(def1) = True Then
                Return False
            End If
            If def1.IsIdentifierToken() = False Then
                Return False
            End If
            Dim l As LogicalLine = CType(def1, IdentifierToken).LogicalLine
            If IsNothing(l) = True Then
                Return False
            End If
            If l.IsClassLine = False Then
                Return False
            End If
            Return CType(l, ClassLine).IsTypeWithDefaultProperty
        Catch ex As Exception
            HandleException(Project, ex)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Type-name tokens are not registered, and neither are tokens with no project. Errors are
    ''' reported instead of thrown, so construction always finishes.
    ''' </summary>
    Private Sub AddToIdentifierReferenceTokens()

        Try
            If IsTypeNameToken() = True Then
                Return
            End If
            If IsNothing(Project) = True Then
                Return
            End If
            Project.IdentifierReferenceTokens.Add(Me)
        Catch ex As Exception
            HandleException(Project, ex)
        End Try
    End Sub

    Public Overrides Function IsIdentifierReferenceToken() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' True when the token follows New or As. It is also True when the token is directly followed
    ''' by ")" and that pair's "(" comes after CType, GetType or DirectCast. Example: in "CType(x,
    ''' Foo)", Foo is followed by ")", whose matching "(" follows CType, so the result is True. For
    ''' x the next token is ",", so x gives False.
    ''' </summary>
    Public Overridable Function IsTypeReference() As Boolean

        Try
            Dim prevToken As Token = PrevLogicalToken
            If IsNothing(prevToken) = False Then
                If prevToken.IsNewToken OrElse prevToken.IsAsToken Then
                    Return True
                End If
            End If
            Dim nextToken As Token = NextLogicalToken
            If IsNothing(nextToken) = True Then
                Return False
            End If
            If nextToken.IsRightParenToken = True Then
                Dim x As LeftParenToken = CType(nextToken, RightParenToken).MatchingLeftParenToken
                If IsNothing(x) = True Then
                    Return False
                End If
                Dim t As Token = x.PrevLogicalToken
                If t.IsCTypeToken OrElse t.IsGetTypeToken OrElse t.IsDirectCastToken() Then
                    Return True
                End If
            End If
            Return False
        Catch ex As Exception
            HandleException(Project, ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Read through the resolved definition's own Type, so an unresolved token has no type. The
    ''' setter ignores its value because the type is always derived.
    ''' </summary>
    Public Overrides Property Type() As IIdentifierDefinition
        Get
            If IsNothing(Definition) = True Then Return Nothing
            ' A token that is its own definition would make Definition.Type call this getter again
            ' without end.
            If Definition Is Me Then Return Nothing

            ' recursive function
            Return Definition.Type
        End Get
        Set(ByVal Value As IIdentifierDefinition)
            ' do nothing.
        End Set
    End Property
    ''' <summary>
    ''' Stored on the last term. For "a.b.c", the definition of c is this token's definition, and
    ''' setting the property changes only c.
    ''' </summary>
    Public Property Definition() As IIdentifierDefinition
        Get
            ' recursive function
            Return LastTerm().Definition
        End Get
        Set(ByVal Value As IIdentifierDefinition)
            ' recursive function
            LastTerm.Definition = Value
        End Set
    End Property

    ''' <summary>
    ''' Compares every term of the reference with every term of the definition. Whenever
    ''' ShouldCorrectSpelling agrees for a pair, the reference term takes the definition's spelling.
    ''' Because every pair is checked, a definition term at any position can change a reference
    ''' term.
    ''' </summary>
    Private Sub CorrectSpelling()

        Dim i As Integer, j As Integer
        Dim t1 As Term
        Dim t2 As Term

        Try
            If IsNothing(Definition) = True Then Return
            For i = 0 To Terms.Length - 1
                For j = 0 To Definition.Terms.Length - 1
                    t1 = CType(Terms(i), Term)
                    t2 = CType(Definition.Terms(j), Term)
                    If ShouldCorrectSpelling(t2.Text, t1.Text) = True Then
                        t1.Text = t2.Text
                    End If
                Next
            Next
        Catch ex As Exception
            HandleException(Project, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Only the last term is checked, so earlier terms may still be unresolved when this is True.
    ''' </summary>
    Public ReadOnly Property IsResolvedIdentifier() As Boolean
        Get
            If Definition Is Nothing Then Return False
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Compares the first term with the root namespace, ignoring case. On a match, everything up to
    ''' the first "." is removed from Value. Example: with root namespace "App", "App.Forms.Main"
    ''' becomes "Forms.Main". A single-part value with no "." is kept unchanged.
    ''' </summary>
    Private Sub RemoveFirstTermIfRootNamespace()
        Dim k As Integer
        Try
            If IsNothing(Project) = True OrElse IsNothing(FirstTerm()) = True Then Return
            If IsNothing(FirstTerm.Text) = True OrElse IsNothing(Project.RootNamespace) = True Then Return
            If FirstTerm.Text.ToUpper = Project.RootNamespace.ToUpper Then
                k = InStr(Value, ".")
                If k = 0 Then Return
                Value = Mid(Value, k + 1)
            End If
        Catch ex As Exception
            HandleException(Project, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Maps Date, Long, Integer and Short, in any case, to DateTime, Int64, Int32 and Int16, and
    ''' keeps the rest of the dotted path. Example: in "Integer.MaxValue" the "." is at position 8,
    ''' Mid from 8 gives ".MaxValue", and Value becomes "Int32.MaxValue". Any other first term
    ''' returns without a change.
    ''' </summary>
    Private Sub ReplaceFirstTermIfBuiltInType()

        Dim temp As String
        Dim k As Integer
        Dim ft As String

        Try
            ft = FirstTerm.Text.ToUpper
            If ft = "DATE" Then
                temp = "DateTime"
            ElseIf ft = "LONG" Then
                temp = "Int64"
            ElseIf ft = "INTEGER" Then
                temp = "Int32"
            ElseIf ft = "SHORT" Then
                temp = "Int16"
            Else
                Return
            End If
            k = InStr(Value, ".")
            If k = 0 Then
                Value = temp
            Else
                Value = temp & Mid(Value, k)
            End If
        Catch ex As Exception
            HandleException(Project, ex)
        End Try
    End Sub
    ''' <summary>
    ''' The range leaves out both parentheses. Example: if "(" is at logical index 3 and its
    ''' matching ")" at 7, the collection covers tokens 4 to 6. If no "(" follows, or it has no
    ''' match, CallingArguments keeps whatever value it had before.
    ''' </summary>
    Private Sub ParseCallingArguments()

        ' just parses and creates a calling argument collection
        ' does not resolve the identfiers in the collection.
        ' In a run of the project, some of the arguments 
        ' may not resolve, so they must be brute force parsed.

        If IsNothing(NextLogicalToken) = True Then Return
        If NextLogicalToken.IsLeftParenToken Then
            Dim leftParenToken As LeftParenToken = CType(NextLogicalToken, LeftParenToken)
            Dim rightParenToken As RightParenToken = leftParenToken.MatchingRightParenToken()
            If IsNothing(rightParenToken) = True Then Return
            CallingArguments = New ArgumentCollection(Me.LogicalLineTokenCollection, leftParenToken.LogicalLineIndex + 1, rightParenToken.LogicalLineIndex - 1)
        End If
    End Sub
    ''' <summary>
    ''' Callers use this to keep calls that have arguments out of the resolution cache, since the
    ''' arguments can change which definition is chosen.
    ''' </summary>
    Public Function CallingArgumentsCount() As Integer
        If IsNothing(CallingArguments) = True Then Return 0
        Return CallingArguments.ContentsCount
    End Function
    ''' <summary>
    ''' Called again recursively by ResolveFirstTermQualifyWithImports with the flag off, so that
    ''' inner run cannot start another round of import qualification.
    ''' </summary>
    Public Sub ResolveIdentifier(Optional ByVal tryQualifyingWithImports As Boolean = True)
        ' tries to resolve the identifier.  Sets the definition field of each
        ' term in the identifier to the definition of the term if it can
        ' be found in the symbol tables.

        Dim i, stp As Integer
        Dim stringToCheck As String
        Dim precedingTerm As Term
        Dim currentTerm As Term
        Dim tok As Token
        Dim prevTok As Token
        Dim nextTok As Token
        Dim argumentList As ArgumentCollection
        Dim def As IIdentifierDefinition

        Try

            ' Conditional-compilation If lines and attribute contents are never resolved.
            If Me.LogicalLine().IsConditionalIfThenLine Then Return
            If IsInAttribute Then Return

            ' The order matters. The With prefix must be added first so that a leading-dot
            ' identifier has its full path before the first term is checked for built-in type
            ' names. The cache key Value is also read only after both changes.
            AppendWithPrefix()
            ReplaceFirstTermIfBuiltInType()
            ParseCallingArguments()

            ' The cache is keyed by Value and is used only when the call has no arguments. A key
            ' whose stored entry is Nothing counts as a miss, and full resolution runs.
            If CacheResolutions = True Then
                If CachedResolutions.ContainsKey(Value) = True AndAlso _
                                        CallingArgumentsCount() = 0 Then
                    If CachedResolutions(Value) Is Nothing = False Then
                        CachedResolutionMatches = CachedResolutionMatches + 1
                        ' A hit copies the cached terms and skips straight to the parenthesis
                        ' handling at the end.
                        Terms.CopyFromCache(CType(CachedResolutions(Value), TermCollection))
                        GoTo bypass_resolution
                    Else
                        CachedResolutionNonMatches = CachedResolutionNonMatches + 1
                    End If
                Else
                    CachedResolutionNonMatches = CachedResolutionNonMatches + 1
                End If
            End If

            ResolveFirstTerm(tryQualifyingWithImports)
            stringToCheck = CType(Terms.Contents(0), Term).Text
            ' stringToCheck grows one term per pass. For "System.IO.File", term 1 gets the
            ' identifier "System.IO" and term 2 gets "System.IO.File". Terms that are already
            ' resolved, for example by AddPreceedingNamespace or an earlier run, are skipped.
            For stp = 1 To Terms.ContentsCount - 1
                currentTerm = CType(Terms.Contents(stp), Term)
                precedingTerm = CType(Terms.Contents(stp - 1), Term)
                stringToCheck = stringToCheck & "." & currentTerm.Text
                currentTerm.Identifier = stringToCheck
                If currentTerm.IsResolved Then Continue For
                ' A namespace before the term means a member of that namespace. Otherwise the term
                ' is looked up as a member of the previous term's definition or type. The
                ' project's namespace table is the last fallback.
                If precedingTerm.IsNamespace Then
                    If precedingTerm.ResolutionType = ResolutionType.ROOT_NAMESPACE Then
                        ResolveTermFromRootNamespace(currentTerm, stringToCheck, tryQualifyingWithImports)
                    Else
                        ResolveTermFromNamespace(currentTerm, stringToCheck, tryQualifyingWithImports)
                    End If
                Else
                    ResolveTermFromDefinition(precedingTerm, currentTerm, tryQualifyingWithImports)
                End If
                If currentTerm.IsResolved Then Continue For
                Project.Namespaces.ResolveTerm(currentTerm)
            Next

            If IsNothing(Definition) = False Then
                ' x = new xxx()
                tok = PrevLogicalToken
                ' After New, the type's definition is replaced by the constructor that best fits
                ' the calling arguments, and the last term is marked as a constructor.
                If IsNothing(tok) = False AndAlso tok.IsNewToken Then
                    def = Definition.Constructors.BestMatchForArguments(CallingArguments)
                    If IsNothing(def) = False Then
                        Definition = def
                        LastTerm.ResolutionType = ResolutionType.CONSTRUCTOR
                    End If
                End If
            End If

            ' if called during the initial cache contruction (no cache values 
            ' have been entered) then only the System library
            ' and external (to project) items (e. Microsoft.VisualBasic) will be cached.
            ' else there is a call resolving identifiers after
            ' cache creation, which may as a by product of the resolution
            ' populate the cache.  In this case, cached values that are
            ' nothing are replaced with new values.

            If CacheResolutions = True AndAlso CallingArgumentsCount() = 0 Then
                ' An existing key that holds Nothing is filled with a copy of the terms just
                ' resolved.
                If CachedResolutions.ContainsKey(Value) = True Then
                    If CachedResolutions(Value) Is Nothing = True Then
                        CachedResolutions(Value) = Terms.CopyForCache
                    End If
                Else
                    ShouldBeCached()
                End If
            End If

bypass_resolution:

            ' Both resolved and cached paths end here. When the definition implements a collection
            ' interface, the following parenthesis pair is marked as array brackets, except after
            ' New or when the parentheses are empty. Example: for "list(0)", both "(" and ")" get
            ' ForArray.
            If IsNothing(Definition) = False Then
                nextTok = NextLogicalToken
                If IsNothing(nextTok) = False AndAlso nextTok.IsLeftParenToken Then
                    prevTok = PrevLogicalToken
                    If IsNothing(prevTok) = False AndAlso prevTok.IsNewToken Then
                        Exit Sub
                    End If
                    If nextTok.NextLogicalToken.IsRightParenToken Then
                        Exit Sub
                    End If
                    If Definition.ImplementsCollectionInterface() Then
                        Dim l As LeftParenToken = CType(nextTok, LeftParenToken)
                        l.ForArray = True
                        l.MatchingRightParenToken.ForArray = True
                    End If
                End If
            End If

        Catch ex As Exception
            HandleException(Project, ex)
        End Try

    End Sub
    ''' <summary>
    ''' Returns False for a definition that belongs to the project. For an unresolved or external
    ''' definition, it returns True only when Value starts with "System." or "Microsoft.", and this
    ''' comparison is case-sensitive. Examples: "System.IO.File" gives True, "MyApp.Thing" gives
    ''' False, and "System" is shorter than seven characters, so it gives False.
    ''' </summary>
    Private Function ShouldBeCached() As Boolean
        ' returns true if the term should be included in the initial cache creation
        ' module - if the definition is null, term is external (does not reference
        ' a project defined object), or references common libraries

        ' the idea is to pick up the most common .net framework library references

        Dim temp As String
        Dim valueLength As Integer

        If IsNothing(Definition) = False AndAlso _
                            Definition.IsExternalObject() = False Then Return False
        valueLength = Value.Length
        If valueLength < 7 Then Return False

        temp = Left(Value, 7)
        If temp = "System." Then Return True
        If valueLength < 10 Then Return False
        temp = Left(Value, 10)
        If temp = "Microsoft." Then Return True
        Return False

    End Function
    ''' <summary>
    ''' Tries each source in turn and stops at the first success. The sources are the namespace
    ''' cache, My.WebServices itself, a web-reference class after My.WebServices, and each
    ''' referenced assembly. Brute force comes last and runs only when import qualification is
    ''' allowed. A brute-force miss raises CannotResolveTermFromNamespace.
    ''' </summary>
    Private Sub ResolveTermFromNamespace( _
                            ByVal term As Term, _
                            ByVal identifier As String, _
                            Optional ByVal tryQualifyingWithImports As Boolean = True)

        ' checks if the identifier is referencing a web service

        Dim asmRef As AssemblyReference
        Dim vbf As VBFile
        Dim cl As ClassLine
        Dim t1 As Term
        Dim preceedingNamespace As String
        Dim tempTermCollection As TermCollection

        Try
            If term.PopulateFromNamespaceCache(identifier) = True Then Return

            ' check if My.WebServices
            If identifier.ToUpper = "MY.WEBSERVICES" Then
                term.IsNamespace = True
                term.ResolutionType = ResolutionType.MY_WEBSERVICES
                Return
            End If

            ' Index 2 is the name right after "My.WebServices". It is matched, ignoring case,
            ' against the class names declared in the project's web-reference files.
            If term.Index = 2 AndAlso identifier.ToUpper Like "MY.WEBSERVICES.*" = True Then

                For Each vbf In Project.WebReferenceVBFiles()
                    For Each cl In vbf.ClassLines.Contents
                        If CType(cl.Name, IdentifierToken).Value.ToUpper = term.Text.ToUpper Then
                            term.Definition = cl.Name
                            term.ResolutionType = ResolutionType.WEB_SERVICE_CLASS
                            Return
                        End If
                    Next
                Next

            End If

            For Each asmRef In Project.References.Contents
                If IsNothing(asmRef) = True OrElse _
                            IsNothing(asmRef.Assembly) = True Then Continue For
                ' False is passed here, while ResolveTermBruteForce passes True to the same
                ' assembly lookup.
                If asmRef.Assembly.ResolveTerm(term, identifier, False) = True Then
                    Return
                End If
            Next
            If tryQualifyingWithImports = True Then
                ' A brute-force hit with manually added namespace terms keeps the identifier's
                ' terms only after those terms are removed and the rest are copied for cache.
                ' Only a brute-force miss raises the event.
                If ResolveTermBruteForce(term) = True Then
                If term.Token.Terms.HasManuallyAddedNamespace = True Then

                    '----- this block of code is an attempted
                    ' fix for those cases where a previously resolved
                    ' term reference in a namespace supplying file is pointing
                    'to a cached object. (a System namespace is expected).  
                    'When the terms for the identifier are changed, they 
                    ' should be copied for cache.  With this code anytime 
                    ' a namespace from an import is added to the identifier, this 
                    ' namespace becomes a copy for cache term object to fix
                    ' for the reference in a namespace supplying
                    '--------

                    tempTermCollection = New TermCollection
                    For Each t1 In term.Token.Terms.Contents
                        If t1.IsManuallyAddedNamespace = True Then Continue For
                        tempTermCollection.Add(t1.CopyForCache)
                    Next
                    ' Renumbering keeps each term's index equal to its new position, since the
                    ' removed namespace terms leave gaps.
                    tempTermCollection.RenumberTerms()
                    term.Token.Terms = tempTermCollection
                End If

                Else
                    Project.RaiseConversionEvent( _
                        ConversionEventType.CannotResolveTermFromNamespace, _
                        term, _
                        identifier, _
                        "Cannot Resolve Term From Namespace")
                End If
            End If
        Catch ex As Exception
            HandleException(Project, ex)
        End Try

    End Sub
    ''' <summary>
    ''' Skips the exact spellings "Me", "MyBase", "MyClass" and the empty string, because this
    ''' comparison is case-sensitive. It collects the project identifiers with the same upper-cased
    ''' name and keeps only those declared outside any routine that are not argument names. That
    ''' filtered collection is then given the term. If it fails, each referenced assembly is tried
    ''' with an empty identifier.
    ''' </summary>
    Private Function ResolveTermBruteForce(ByVal term As Term) As Boolean

        ' .  Sets the definition field of the term if it can
        ' be found in the symbol tables.

        Dim sni As IdentifierIndexedCollection
        Dim sn As SameNamedIdentifierTokenCollection

        If term Is Nothing Then Return False
        If term.Text = "Me" OrElse term.Text = "" OrElse term.Text = "MyBase" OrElse term.Text = "MyClass" Then
            GoTo end_of_method
        End If

        sni = term.Token.Project.AllIdentifiers()

        ' The indexed collection is used as a presence test for the upper-cased name before Item
        ' is read.
        If sni(term.Text.ToUpper) = True Then

            sn = CType(sni.Item(term.Text.ToUpper), _
                             SameNamedIdentifierTokenCollection)

            Dim sn1 As New SameNamedIdentifierTokenCollection
            Dim t As Token
            For Each t In sn.Contents
                If t.LogicalLine().ContainingRoutineLine Is Nothing AndAlso t.IsArgumentNameToken() = False Then
                    sn1.Add(t)
                End If
            Next

            If sn1(term) Then
                Return True
            End If
        End If

        Dim asmRef As AssemblyReference
        For Each asmRef In Project.References.Contents
            If IsNothing(asmRef) = True OrElse _
                        IsNothing(asmRef.Assembly) = True Then Continue For
            If asmRef.Assembly.ResolveTerm(term, "", True) = True Then Return True
        Next

end_of_method:

        Return False

    End Function
    Private Sub ResolveTermFromDefinition( _
                                    ByVal prevTerm As Term, _
                                    ByVal term As Term, _
                                    Optional ByVal tryQualifyingWithImports As Boolean = True, _
                                    Optional ByVal isRecursive As Boolean = False)

        ' tries to resolve the identifier.  Sets the definition field of the term based
        ' on trying to resolve the term from the definition of the previous term.


        Dim useClass As Boolean
        Dim prevResolutionType As ModResolutionTypes.ResolutionType
        Dim endTerm As TypeNameToken
        Dim originalEndTypeDefinition As IIdentifierDefinition

        Try
resolve_again:
            If IsNothing(prevTerm) = False Then
                useClass = False
                Select Case prevTerm.Text.ToUpper
                    Case "ME", "MYBASE", "MYCLASS"
                        useClass = True
                End Select

                ' check if the preceeding term definition can resolve the term - 
                ' check part I which then is a recursive call
                If IsNothing(prevTerm.Definition) = False Then
                    If prevTerm.Definition(term, "", useClass) = True Then Exit Sub
                    If IsNothing(prevTerm.Definition.Type) = False Then
                        If prevTerm.Definition.Type(term, "", useClass) = True Then Exit Sub
                    End If
                End If
            End If

            If tryQualifyingWithImports = True Then
                Dim originalPrevTypeDefinition As IIdentifierDefinition = prevTerm.Definition
                If IsNothing(originalPrevTypeDefinition) = False Then
                    ' check part II
                    ' prevterm is a variable declared with an unqualified type name.
                    ' qualify the type name with imports and then try to resolve
                    ' and see if the resolution fails from the inital def.

                    If prevTerm.IsFirstTerm Then
                        ' The resolution type is cleared so ResolveFirstTerm will not exit early
                        ' on an already-resolved first term. It runs in recursive mode, which
                        ' skips brute force and the event.
                        prevResolutionType = prevTerm.ResolutionType
                        prevTerm.ResolutionType = ResolutionType.UNRESOLVED
                        ResolveFirstTerm(tryQualifyingWithImports, True)
                        If IsNothing(prevTerm.Definition) = False Then
                            If originalPrevTypeDefinition.FullName <> prevTerm.Definition.FullName Then GoTo resolve_again
                            Try
                                prevTerm.ResolutionType = prevResolutionType
                                endTerm = CType(prevTerm.Definition.Type, TypeNameToken)
                                endTerm.LastTerm.ResolutionType = ResolutionType.UNRESOLVED
                                originalEndTypeDefinition = endTerm.Definition
                                endTerm.ResolveIdentifier()
                                If originalEndTypeDefinition.FullName <> endTerm.Definition.FullName Then GoTo resolve_again
                            Catch
                            End Try
                        End If
                    Else
                        ' A previous term that is not first is resolved again from its own
                        ' predecessor, in the same way ResolveIdentifier's loop does it.
                        If prevTerm.PreviousTerm.IsNamespace Then
                            If prevTerm.PreviousTerm.ResolutionType = ResolutionType.ROOT_NAMESPACE Then
                                ResolveTermFromRootNamespace(prevTerm, prevTerm.Identifier, tryQualifyingWithImports)
                            Else
                                ResolveTermFromNamespace(prevTerm, prevTerm.Identifier, tryQualifyingWithImports)
                            End If
                        Else
                            ResolveTermFromDefinition(prevTerm.PreviousTerm, prevTerm, tryQualifyingWithImports, True)
                        End If

                        If IsNothing(prevTerm.Definition) = False Then
                            If originalPrevTypeDefinition.FullName <> prevTerm.Definition.FullName Then GoTo resolve_again
                        End If

                    End If
                End If

                ' The event is raised only after every attempt has failed, and only on the
                ' outermost call.
                If isRecursive = False Then
                    Project.RaiseConversionEvent( _
                         ConversionEventType.CannotResolveTermFromDefinition, _
                         term, _
                         prevTerm, _
                         "Cannot Resolve Term From Definition")
                End If
            End If
        Catch ex As Exception
            HandleException(Project, ex)
        End Try
    End Sub
    Private Function IsGlobal() As Boolean
        Return Terms.IsGlobal()
    End Function
    ''' <summary>
    ''' Tries one source after another and stops at the first that succeeds, so the order sets
    ''' precedence. After the namespace cache, a Global identifier goes to the root namespace.
    ''' Otherwise a blank term, keywords and a For Each variable on this line are tried. Then come
    ''' enclosing blocks, enclosing namespaces, project identifiers, references, the root namespace,
    ''' imported namespaces, aliases and import qualification. Last are a retry without an
    ''' "EventHandler" suffix and brute force. isRecursive turns off brute force and the event.
    ''' </summary>
    Private Sub ResolveFirstTerm(Optional ByVal tryQualifyingWithImports As Boolean = True, _
                                 Optional ByVal isRecursive As Boolean = False)

        Dim newString As String
        Dim currentTerm As Term
        Dim eventHandlerChecked As Boolean

        Try
            currentTerm = FirstTerm()
            ' A first term that is already resolved, for example from a cache copy, is left
            ' unchanged.
            If currentTerm.IsResolved = True Then Exit Sub
            newString = currentTerm.Text.ToUpper
            eventHandlerChecked = False

try_to_resolve_term:

            If currentTerm.PopulateFromNamespaceCache(newString) Then Return
            If IsGlobal() Then
                If ResolveFirstTermToProjectRootNamespace() Then Exit Sub
            Else
                ' A blank first term comes from a value starting with ".", which AppendWithPrefix
                ' leaves alone after ")" or a literal. That case is resolved from the preceding
                ' expression instead.
                If currentTerm.Text.Length = 0 Then
                    If ResolveBlankFirstTerm(currentTerm) = False Then
                        GoTo first_term_not_resolved
                    End If
                    Exit Sub
                End If

                Select Case newString
                    ' "Value", "Me", "MyClass" and "MyBase" fall through to the general lookups
                    ' when their own resolver returns False. "True", "False" and "My" always end
                    ' the search.
                    Case "VALUE"
                        If ResolveFirstTermValue(currentTerm) = True Then Exit Sub
                    Case "TRUE"
                        ResolveFirstTermBoolean(currentTerm)
                        Exit Sub
                    Case "FALSE"
                        ResolveFirstTermBoolean(currentTerm)
                        Exit Sub
                    Case "ME"
                        If ResolveFirstTermMeMyClass(currentTerm) = True Then Exit Sub
                    Case "MYCLASS"
                        If ResolveFirstTermMeMyClass(currentTerm) = True Then Exit Sub
                    Case "MYBASE"
                        If ResolveFirstTermMyBase(currentTerm) = True Then Exit Sub
                    Case "MY"
                        ResolveFirstTermMy(currentTerm)
                        Exit Sub
                End Select

                If ResolveFirstTermForEachVariable(currentTerm) = True Then Exit Sub
            End If

            If ResolveFirstTermContainingLines(currentTerm) Then Return

            If ResolveFirstTermContainingNamespaces(currentTerm) Then Return

            If Project.Identifiers.ResolveTerm(currentTerm, Project.RootNamespace) = True Then Exit Sub

            If Project.References(currentTerm) = True Then Exit Sub

            If ResolveFirstTermToProjectRootNamespace() Then Exit Sub

            If ResolveFirstTermImportedNamespaces(currentTerm) Then Return

            If File.ImportDefinitions.ResolveAlias(currentTerm) Then Return

            If tryQualifyingWithImports = True Then
                If ResolveFirstTermQualifyWithImports(currentTerm) Then
                    Return
                End If
            End If

            ' "EVENTHANDLER" has 12 characters, so "CLICKEVENTHANDLER" becomes "CLICK". The flag
            ' allows one retry only. On that retry, only the namespace cache and the keyword
            ' Select use the shortened string, while the other lookups still use the term itself.
            If newString Like "*EVENTHANDLER" AndAlso eventHandlerChecked = False Then
                newString = Left(newString, newString.Length - 12)
                eventHandlerChecked = True
                GoTo try_to_resolve_term
            End If

            If isRecursive = False AndAlso ResolveTermBruteForce(currentTerm) = True Then Return

first_term_not_resolved:

            If tryQualifyingWithImports = True AndAlso isRecursive = False Then
                Project.RaiseConversionEvent( _
                    ConversionEventType.CannotResolveFirstTerm, _
                    currentTerm, _
                    Nothing, _
                    "First Term " & currentTerm.Text & " Not Resolved")
            End If

        Catch ex As Exception
            HandleException(Project, ex)
        End Try

    End Sub
    ''' <summary>
    ''' My has no definition and is marked only as a namespace. The terms after it then go through
    ''' ResolveTermFromNamespace, which handles My.WebServices.
    ''' </summary>
    Private Sub ResolveFirstTermMy(ByVal term As Term)
        term.IsNamespace = True
        term.ResolutionType = ResolutionType.MY_NAMESPACE
    End Sub
    ''' <summary>
    ''' Prefixes Value with each import in turn and runs a full ResolveIdentifier with qualification
    ''' turned off. The first import that yields a definition wins, and Value keeps that qualified
    ''' form. Example: with "Imports System.Text", "StringBuilder" is tried as
    ''' "System.Text.StringBuilder". If every import fails, the original Value and term collection
    ''' are put back.
    ''' </summary>
    Private Function ResolveFirstTermQualifyWithImports(ByVal term As Term) As Boolean

        Try
            Dim origString As String = Value
            Dim origTerms As TermCollection = Terms
            Dim s As String

            ' look at imports
            For Each s In File.AllImportDefinitions
                Value = s & "." & origString
                ResolveIdentifier(False)
                If IsNothing(Definition) = False Then Return True
            Next
            Value = origString
            Terms = origTerms

            Return False

        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Handles a first term that is a namespace nested under an import. Example: with "Imports
    ''' System", "IO.File" checks "System.IO" against each referenced assembly's namespace table,
    ''' comparing keys in upper case. On a match, AddPreceedingNamespace replaces the first term
    ''' with the namespace's full list of parts, and the qualified name is added to the namespace
    ''' cache.
    ''' </summary>
    Private Function ResolveFirstTermImportedNamespaces(ByVal term As Term) As Boolean

        Dim qualifiedString As String = term.Text.ToUpper
        Dim s As String
        Dim asmRef As AssemblyReference

        ' look in declared namespaces (e. Imports Namesputilty - Namespace.Typeobject)
        For Each s In File.AllImportDefinitions
            qualifiedString = s & "." & term.Text
            For Each asmRef In _
                Project.References.Contents
                If IsNothing(asmRef) OrElse IsNothing(asmRef.Assembly) Then Continue For
                If IsNothing(asmRef.Assembly.Namespaces) = False AndAlso _
                                asmRef.Assembly.Namespaces.ContainsKey(qualifiedString.ToUpper) = True Then

                    ' have to add all of the namespace symbols to the collection.  ADdpreceedingnamespace does this
                    AddPreceedingNamespace(asmRef.Assembly.Namespaces.Item(qualifiedString.ToUpper).ToString())
                    ' length of terms sequence has been increased inside addprecedingnamepace
                    term.ResolutionType = ResolutionType.EXTERNAL_ASSEMBLY_NAMESPACE
                    term.IsNamespace = True
                    AddToNamespaceCache(qualifiedString)
                    Return True
                End If
            Next
        Next

        Return False

    End Function
    ''' <summary>
    ''' Searches the modules of every enclosing namespace before any of its classes, so a module
    ''' member wins over a class with the same name. A class match also takes the declared spelling
    ''' of the name when ShouldCorrectSpelling agrees.
    ''' </summary>
    Private Function ResolveFirstTermContainingNamespaces(ByVal term As Term) As Boolean

        Dim id As AggregateNameToken
        Dim m As ModuleLine
        Dim nsLines As NamespaceLineCollection

        Try
            ' try local modules (no name space)
            ' note that modules files names can only
            ' match those of classes or other modules in this project.
            For Each nsLines In _
                            LogicalLine().ContainingNamespaces()
                If IsNothing(nsLines) = False Then
                    For Each m In nsLines.Modules.Contents()
                        If m(term, "", False) = True Then
                            term.ResolutionType = ResolutionType.MODULE_IDENTIFIER
                            Return True
                        End If
                    Next
                End If
            Next

            For Each nsLines In _
                        LogicalLine().ContainingNamespaces()
                If IsNothing(nsLines) = False AndAlso _
                                nsLines.Classes(term.Text.ToUpper) = True Then
                    id = CType(nsLines.Classes.Item(term.Text.ToUpper), ClassLine).Name
                    If term.CanAssignDefinition(id) = True Then
                        term.Definition = id
                        term.ResolutionType = ResolutionType.CONTAINING_NAMESPACE_CLASS
                        If ShouldCorrectSpelling(CType(id, IdentifierToken).Value, term.Text.ToUpper) = True Then
                            term.Text = CType(id, IdentifierToken).Value
                        End If
                        Return True
                    End If
                End If
            Next

            Return False

        Catch ex As Exception
            HandleException(Project, ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Walks the enclosing lines in the order ContainingLines gives them and returns on the first
    ''' match. For each line it checks a With variable (given the With expression's type), a For
    ''' Each loop variable, the block's own identifiers, the block's arguments, and finally each
    ''' superclass of a class.
    ''' </summary>
    Private Function ResolveFirstTermContainingLines(ByVal term As Term) As Boolean

        Dim containingLine As LogicalLine
        Dim alogicalLine As NamedAggregrateLogicalLine
        Dim wLine As WithLine
        Dim feLine As ForEachLine
        Dim classDef As IClassDefinition
        Dim argDef As ArgumentDefinition

        Try
            For Each containingLine In Me.LogicalLine.ContainingLines()

                If containingLine.IsWithLine() Then
                    wLine = CType(containingLine, WithLine)
                    If wLine.WithVariableName().ToUpper = term.Text.ToUpper Then
                        If IsNothing(wLine.Expression) = False Then
                            Dim d As IIdentifierDefinition = wLine.Expression.TypeDefinition()
                            If term.CanAssignDefinition(d) = True Then
                                term.ResolutionType = ResolutionType.WITH_VARIABLE
                                term.Definition = d
                                Return True
                            End If
                        End If
                    End If
                End If


                If containingLine.IsForEachLine() Then
                    feLine = CType(containingLine, ForEachLine)
                    If IsNothing(feLine.LoopControlVariableDef) = False AndAlso _
                                        CType(feLine.LoopControlVariableDef.Name, IdentifierToken).Value.ToUpper = term.Text.ToUpper Then
                        term.ResolutionType = ResolutionType.FOREACH_VARIABLE
                        term.Definition = feLine.LoopControlVariableDef.Name
                        Return True
                    End If
                End If

                ' check aggregate line (therefore routine, if, while, etc.) identifiers (e.g. local variables)

                If CType(containingLine, AggregateLogicalLine).Identifiers.ResolveTerm(term, "") Then
                    term.ResolutionType = ResolutionType.CONTAINING_IDENTIFIER
                    Return True
                End If

                If containingLine.IsNamedAggregateLogicalLine() Then

                    alogicalLine = CType(containingLine, NamedAggregrateLogicalLine)
                    ' check if name
                    If CType(alogicalLine.Name, IdentifierToken).Value.ToUpper = term.Text.ToUpper AndAlso _
                                                Me.IsTypeNameToken() AndAlso _
                                            CType(alogicalLine.Name, IdentifierToken).IsTypeNameToken() Then
                        term.Definition = alogicalLine.Name
                        term.ResolutionType = ResolutionType.CONTAINING_NAME
                        ' continue checks
                    End If

                    ' Me, MyBase and MyClass are never matched against argument names.
                    If term.Text.ToUpper <> "ME" AndAlso term.Text.ToUpper <> "MYBASE" AndAlso term.Text.ToUpper <> "MYCLASS" Then
                        For Each argDef In alogicalLine.Arguments.Contents
                            If IdentifierMatch(CType(argDef.Name, IdentifierToken).Value, term.Text.ToUpper) AndAlso _
                             term.CanAssignDefinition(argDef.Name) = True Then
                                term.Definition = argDef.Name
                                term.ResolutionType = ResolutionType.ARGUMENT
                                Return True
                            End If
                        Next
                    End If

                    If containingLine.IsClassLine Then

                        ' check if current class member variables, base (inherist) class methods, etc.
                        classDef = CType(containingLine, ClassLine).Superclass
                        While Not IsNothing(classDef)
                            If CType(classDef, IIdentifierDefinition)(term, "", True) = True Then Return True
                            classDef = classDef.Superclass
                        End While

                    End If
                End If

            Next

            Return False

        Catch ex As Exception
            HandleException(Project, ex)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Checks only the For Each line the token itself is on. A name match returns True even if the
    ''' definition cannot be assigned, and this still ends the first-term search.
    ''' </summary>
    Private Function ResolveFirstTermForEachVariable(ByVal term As Term) As Boolean
        Dim ll As LogicalLine = Me.LogicalLine
        If IsNothing(ll) = False AndAlso ll.IsForEachLine = True Then
            Dim fell As ForEachLine = CType(ll, ForEachLine)
            If IsNothing(fell.LoopControlVariableDef) = False Then
                If fell.LoopControlVariableDef.Name.Value.ToUpper = term.Text.ToUpper Then
                    If term.CanAssignDefinition(fell.LoopControlVariableDef.Name) = True Then
                        term.Definition = fell.LoopControlVariableDef.Name
                        term.ResolutionType = ResolutionType.FOREACH_VARIABLE
                    End If
                    Return True
                End If
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Uses the first class line in the enclosing lines that has a superclass. A superclass
    ''' declared in the project is represented by its ClassLine's name token. An external superclass
    ''' is used as it is.
    ''' </summary>
    Private Function ResolveFirstTermMyBase(ByVal term As Term) As Boolean

        Dim d As IIdentifierDefinition

        Dim l1 As LogicalLine
        For Each l1 In Me.LogicalLine.ContainingLines()
            If l1.IsClassLine() = True Then
                d = CType(l1, ClassLine).Superclass
                If IsNothing(d) = False Then
                    If d.IsClassLine Then
                        term.Definition = CType(d, ClassLine).Name
                    Else
                        term.Definition = d
                    End If
                    term.ResolutionType = ResolutionType.MYBASE
                    Return True
                End If
            End If
        Next
        Return False

    End Function
    ''' <summary>
    ''' Inside a property setter, "Value" resolves only when the setter's variable is literally
    ''' named Value. If the variable has another name, the search goes on. Outside a setter, the
    ''' term is marked PROPERTY_SET_VALUE with no definition and reported as resolved, which ends
    ''' the first-term search.
    ''' </summary>
    Private Function ResolveFirstTermValue(ByVal term As Term) As Boolean

        Dim pseLine As PropertySetLine

        pseLine = LogicalLine.ContainingPropertySetLine()
        If IsNothing(pseLine) = False Then
            Dim varName As VariableNameToken = pseLine.VariableName()
            If IsNothing(varName) = False Then
                If varName.Value.ToUpper = "VALUE" Then
                    If term.CanAssignDefinition(pseLine.VariableName) = True Then
                        term.Definition = pseLine.VariableName
                        term.ResolutionType = ResolutionType.PROPERTY_SET_VALUE
                        Return True
                    End If
                End If
            End If
        Else
            term.Definition = Nothing
            term.ResolutionType = ResolutionType.PROPERTY_SET_VALUE
            Return True
        End If
        Return False

    End Function
    ''' <summary>
    ''' Me and MyClass both resolve to the name of the nearest enclosing type line that
    ''' ContainingLines yields.
    ''' </summary>
    Private Function ResolveFirstTermMeMyClass(ByVal term As Term) As Boolean

        Dim l As LogicalLine
        For Each l In Me.LogicalLine.ContainingLines()
            If l.IsTypeLine Then
                term.Definition = CType(l, TypeLine).Name
                term.ResolutionType = ResolutionType.ME_OR_MYCLASS
                Return True
            End If
        Next
        Return False

    End Function
    Private Sub ResolveFirstTermBoolean(ByVal term As Term)
        term.Definition = ExternalType.InstanceFor(GetType(Boolean))
        term.ResolutionType = ResolutionType.BOOLEAN
        Return
    End Sub
    ''' <summary>
    ''' The comparison ignores case. A match marks the first term as the root namespace, so
    ''' ResolveIdentifier resolves the next term with ResolveTermFromRootNamespace.
    ''' </summary>
    Private Function ResolveFirstTermToProjectRootNamespace() As Boolean

        If IsNothing(Project) = False AndAlso IsNothing(Project.RootNamespace) = False Then
            If FirstTerm().Text.ToUpper = Project.RootNamespace.ToUpper Then
                FirstTerm.IsNamespace = True
                FirstTerm.ResolutionType = ResolutionType.ROOT_NAMESPACE
                Return True
            End If
        End If

        Return False

    End Function
    ''' <summary>
    ''' A blank first term continues a preceding expression. After a literal, as in '"abc".Length',
    ''' it takes the literal's definition. After ")", it takes the definition of the parenthesised
    ''' expression. If that is a type with a default property, the default property's type is used
    ''' instead, as for "(new Collection)".
    ''' </summary>
    Private Function ResolveBlankFirstTerm(ByVal term As Term) As Boolean

        Dim prevToken As Token
        Dim def As IIdentifierDefinition

        prevToken = PrevLogicalToken()
        Dim literal As LiteralToken
        If IsNothing(prevToken) = False AndAlso prevToken.IsLiteralToken Then
            literal = CType(prevToken, LiteralToken)
            def = literal.Definition()
            If IsNothing(def) = False Then
                term.Definition = def
                term.ResolutionType = ResolutionType.PRECEEDING_EXPRESSION
                Return True
            End If
        End If

        If IsNothing(prevToken) = True Then Return False

        ' check if expression in parenthesis - get definition of type in parenthesis if only
        ' one otherwise take the default property
        If prevToken.IsRightParenToken = False Then Return False

        def = CType(prevToken, RightParenToken).Definition
        If IsNothing(def) = False Then
            ' e.g.						(new Collection)
            '                           strArray(index)
            ' ([assignment]            obj.SomeProperty(index)                         )
            ' {positional arguments}   obj.SomeMethod(arg1, arg2)
            '
            If def.IsTypeWithDefaultProperty Then
                def = def.DefaultPropertyType()
                If IsNothing(def) = False Then
                    term.Definition = def
                    term.ResolutionType = ResolutionType.PRECEEDING_EXPRESSION
                    Return True
                End If
            Else
                term.Definition = def
                term.ResolutionType = ResolutionType.PRECEEDING_EXPRESSION
                Return True
            End If
        End If


        Return False

    End Function
    ''' <summary>
    ''' Looks only in the project's identifiers under the root namespace. Neither imports nor brute
    ''' force are tried. A failure is reported with the first-term event type.
    ''' </summary>
    Private Sub ResolveTermFromRootNamespace( _
                                ByVal term As Term, _
                                ByVal identifier As String, _
                                Optional ByVal tryQualifyingWithImports As Boolean = True)

        Dim newString As String

        Try
            ' perform necessary initializaton steps

            If term.IsResolved = True Then Exit Sub
            newString = term.Text.ToUpper

            If Project.Identifiers.ResolveTerm(term, Project.RootNamespace) = True Then Exit Sub
            If tryQualifyingWithImports = True Then
                Project.RaiseConversionEvent( _
                    ConversionEventType.CannotResolveFirstTerm, _
                    term, _
                    Nothing, _
                    "First Term from Root Namespace " & term.Text & " Not Resolved")
            End If
        Catch ex As Exception
            HandleException(Project, ex)
        End Try

    End Sub
    ''' <summary>
    ''' Replaces the first term with one term per part of the namespace and keeps the remaining
    ''' terms. Example: for "System.Collections" and terms "Collections.ArrayList", the result is
    ''' System, Collections and ArrayList. Only System is flagged as manually added, and
    ''' ResolveTermFromNamespace later removes exactly those flagged terms.
    ''' </summary>
    Public Sub AddPreceedingNamespace(ByVal namespaceString As String)
        Dim i As Integer
        Dim parts() As String
        Dim tempTerms As TermCollection
        Dim namespaceTerm As Term
        Dim preceedingNamespace As String

        Try
            parts = Split(namespaceString, ".")

            tempTerms = New TermCollection
            ' add Namespace Terms
            For i = 0 To UBound(parts)
                namespaceTerm = New Term(parts(i), Me, i)
                namespaceTerm.IsNamespace = True
                If i < UBound(parts) Then namespaceTerm.IsManuallyAddedNamespace = True
                namespaceTerm.ResolutionType = ResolutionType.EXTERNAL_ASSEMBLY_NAMESPACE
                tempTerms.Add(namespaceTerm)
            Next
            For i = 1 To Terms.ContentsCount - 1
                tempTerms.Add(CType(Terms(i), Term))
            Next
            tempTerms.RenumberTerms()
            Terms = tempTerms
        Catch ex As Exception
            HandleException(Project, ex)
        End Try

    End Sub
    Private Sub AppendWithPrefix()
        Dim w As WithLine
        Dim l As LogicalLine
        Dim s As String

        Try
            ' if the identifier is of the form ".identifier" and it is located within a with
            ' block, then modify the string to have the with prefix.  e.g.
            ' 'With object.subobject" ....  ".subobject2" becomes "object.subobject.subobject2"
            ' otherwise leave value as is
            If Value.Length > 0 AndAlso Left(Value, 1) <> "." Then Return
            Dim prevToken As Token = PrevLogicalToken
            If IsNothing(prevToken) = False Then
                ' After ")" or a literal, the leading dot continues that expression rather than
                ' the With object, and ResolveBlankFirstTerm handles it.
                If prevToken.Value.Length > 0 AndAlso Right(prevToken.Value, 1) = ")" Then Return
                If prevToken.IsLiteralToken Then Return
            End If
            s = ""
            For Each l In LogicalLine.ContainingLines
                If l.IsWithLine Then
                    s = CType(l, WithLine).Prefix
                    Exit For
                End If
            Next
            Value = s & Value
        Catch ex As Exception
            HandleException(Project, ex)
        End Try
    End Sub
    Private Sub ResolveMyBaseIdentifier()
        Dim t As Token
        Dim l As AggregateLogicalLine
        Dim tl As TypeLine
        Dim t1 As Term

        Try
            ' Climbs from the line's parent to the enclosing class line and stops quietly if the
            ' parent chain ends first.
            l = Me.LogicalLine().Parent
            While l.IsClassLine = False
                l = l.Parent
                If IsNothing(l) = True Then Exit Sub
            End While


        Catch ex As Exception
            HandleException(Project, ex)
        End Try

    End Sub
    ''' <summary>
    ''' Counts commas at depth 1 inside the following parenthesis pair and adds one when that pair
    ''' closes. Example: "f(a, g(b, c), d)" has two top-level commas, so the result is 3, and the
    ''' comma inside g at depth 2 is ignored. Both "f()" and a token with no "(" after it give 0. If
    ''' the closing parenthesis is never reached, the result is the number of commas counted so far.
    ''' </summary>
    Public Function NumberOfArguments() As Integer
        Dim i As Integer = 0
        Dim k As Integer
        Dim tok As Token

        Try
            tok = NextLogicalToken
            If IsNothing(tok) = True Then Return 0
            If tok.IsLeftParenToken = False Then Return 0
            tok = tok.NextLogicalToken
            If IsNothing(tok) = True Then Return 0
            If tok.IsRightParenToken = True Then Return 0
            k = 1

            While IsNothing(tok) = False
                If tok.IsLeftParenToken Then k = k + 1
                If tok.IsRightParenToken Then
                    k = k - 1
                    If k = 0 Then
                        i = i + 1
                        Return i
                    End If
                End If
                If tok.IsCommaToken AndAlso k = 1 Then i = i + 1
                tok = tok.NextLogicalToken
            End While
            Return i

        Catch ex As Exception
            HandleException(Project, ex)
            Return i
        End Try
    End Function
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        Dim s1 As String
        Dim s2 As String
        Dim alLine As PropertySetLine
        Dim vd As VariableDefinition
        Dim val As String
        Dim t As Token

        ' For a declaration outside any routine, a token inside the initializer emits the
        ' variable's initial value as converted for the declaration. Any failure, including a
        ' definition that is not a VariableNameToken, is ignored and normal output follows.
        If Me.LogicalLine().IsVariableConstantDeclarationLine() = True AndAlso _
            Me.LogicalLine.ContainingRoutineLine Is Nothing AndAlso CType(Me.LogicalLine(), VariableConstantDeclarationLine).IsTokenInInitialization(Me) = True Then
            ' 	object a = 5;  -  5 is output to the initialization token at declaration time
            Try
                Dim v As VariableNameToken = CType(Definition, VariableNameToken)
                vd = CType(v.Definition, VariableDefinition)
                val = vd.InitialValueToTargetLanguage()
                If val.Length > 0 Then
                    Return val
                End If
            Catch
            End Try
        End If

        If Me.IsInAttribute() = False Then

            ' change 'x := 4' to 'x = 4'
            t = Me.NextLogicalToken
            If IsNothing(t) = False Then
                ' Outside attributes, a token followed by ":=" produces no text at all.
                If t.IsColonEqualsToken() Then
                    Return ""
                End If
            End If

        End If

        s1 = MyBase.ToTargetLanguage()
        ' Target-language reserved words are escaped with TargetSpecialChar, but type names are
        ' never escaped.
        If IsTypeNameToken() = False AndAlso IsTargetLanguageReserveWord(s1) Then
            s1 = TargetSpecialChar & s1
        End If

        ' if inside a property set routine and this variable is the "value" variable
        ' (named by the propertysetline) then output value

        alLine = Me.LogicalLine().ContainingPropertySetLine()
        If IsNothing(alLine) = False Then
            Dim pLine As PropertyLine = alLine.ContainingPropertyLine()
            If IsNothing(pLine) = False AndAlso pLine.ShouldConvertToTargetLanguage() = True Then
                Dim s As String
                If IsNothing(alLine.VariableName()) Then
                    s = "Value"
                Else
                    s = alLine.VariableName.Value
                End If
                ' In a setter whose variable has a name other than Value, uses of that name are
                ' emitted as "value". Example: with "Set(ByVal v As Integer)", the token v becomes
                ' "value".
                If s1.ToUpper = s.ToUpper AndAlso s.ToUpper <> "VALUE" Then
                    Return "value"
                End If
            End If
        End If
        ' modifies so that z=myarray(2)  =>  z=arraylist[2]
        If IsNothing(Definition) = False AndAlso Definition.IsArray = True Then
            Dim x As Token = NextLogicalToken
            If IsNothing(x) = False AndAlso x.IsLeftParenToken Then
                CType(x, LeftParenToken).ForArray = True
                CType(x, LeftParenToken).MatchingRightParenToken.ForArray = True
            End If
        End If

        ' removes calling arguments out of property get statement
        ' e.g. object.PropertyGetStatement()
        If s1.Length > 2 AndAlso Right(s1, 2) = "()" Then
            If IsNothing(NextLogicalToken) = False AndAlso NextLogicalToken.IsLeftParenToken Then
                s1 = Left(s1, s1.Length - 2)
            End If
        End If

        If OutputRightParenAfterToken Then
            s1 = s1 & ")"
        End If

        Return s1

    End Function
    ''' <summary>
    ''' For "f(1)(2)", marks the second parenthesis pair as array brackets. The method stops when
    ''' the first "(" is followed by Of, because "List(Of T)(x)" holds generic arguments and then
    ''' constructor arguments. It also stops when either pair is missing or unmatched.
    ''' </summary>
    Public Sub ChangeSecondParenthesisToBrackets()
        Dim rightLeftParenToken As LeftParenToken
        Dim rightRightParenToken As RightParenToken
        Dim tok As Token
        Dim nextToken As Token

        ' e.g. (new Collection)

        tok = NextLogicalToken
        If IsNothing(tok) = True Then Return
        If tok.IsLeftParenToken = False Then
            Exit Sub
        End If

        nextToken = tok.NextLogicalToken
        If Not nextToken Is Nothing AndAlso nextToken.IsOfToken Then
            Exit Sub
        End If

        ' find the matching rightt paren
        tok = CType(tok, LeftParenToken).MatchingRightParenToken()

        If IsNothing(tok) = True Then Return

        ' test if the next token is a left paren
        tok = tok.NextLogicalToken
        If IsNothing(tok) = True Then Return
        If tok.IsLeftParenToken = False Then
            Exit Sub
        End If

        ' find the matching right paren
        rightRightParenToken = CType(tok, LeftParenToken).MatchingRightParenToken()
        If IsNothing(rightRightParenToken) = True Then Return

        rightLeftParenToken = CType(tok, LeftParenToken)

        rightLeftParenToken.ForArray = True
        rightRightParenToken.ForArray = True

        Return

    End Sub
    ''' <summary>
    ''' Nothing until the identifier is resolved, and IsTypeWithDefaultProperty is derived from this
    ''' result.
    ''' </summary>
    Public Overrides Function DefaultPropertyType() As IIdentifierDefinition
        If IsNothing(Definition) = False Then
            Return Definition.DefaultPropertyType()
        End If
        Return Nothing
    End Function
    Public Overrides Function IsTypeWithDefaultProperty() As Boolean
        If IsNothing(DefaultPropertyType()) = True Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Resolves lazily if no arguments have been parsed yet. An unresolved call, or a definition
    ''' with no arguments (default-property indexing), emits the calling arguments unchanged. When
    ''' there are more calling arguments than declared ones, all of them are emitted in order.
    ''' Otherwise one value is emitted per declared argument. Named arguments are matched by name
    ''' and the rest by position, and gaps are filled with "Type.Missing" for external types or the
    ''' argument's default value. Example: for F(a, b, c) called as "F(1, , 3)", b gets its default.
    ''' </summary>
    Public Function CallingArgumentsToTargetLanguage() As String

        ' returns the string of the calling arguments - converted to arguments
        ' if necessary if the function has named arguments
        Dim s As String

        If IsNothing(CallingArguments) = True Then
            ResolveIdentifier()
            If IsNothing(CallingArguments) = True Then
                Return ""
            End If
        End If

        If Definition Is Nothing Then
            Return CallingArguments.ToTargetLanguage()
        End If

        If Definition.Arguments.ContentsCount = 0 _
                AndAlso CallingArguments.ContentsCount > 0 Then
            ' fix to take care of default property on toTargetLanguage
            Return CallingArguments.ToTargetLanguage()
        End If

        Dim i As Integer
        Dim cat As CallingArgumentTokenCollection
        Dim namedArguments As Boolean
        Dim arg As ArgumentDefinition

        s = ""

        ' does the calling argument define a new object (e.g. new obj[] or new obj with the construct "new objectthatneedscopying(x)")
        If CallingArguments.ContentsCount > Definition.Arguments.ContentsCount Then
            For i = 0 To CallingArguments.ContentsCount - 1
                If i > 0 Then s = s & ", "
                cat = CType(CallingArguments(i), CallingArgumentTokenCollection)
                s = s & cat.ToTargetLanguage()
            Next
            Return s
        End If

        namedArguments = CallingArguments.HasNamedArguments()

        i = 0
        s = ""
        For Each arg In Definition.Arguments.Contents
            If i > 0 Then s = s & ", "
            If namedArguments = True Then
                cat = CallingArguments.ArgumentNamed(CType(arg.Name, IdentifierToken).Value)
            Else
                If i < CallingArguments.ContentsCount Then
                    cat = CType(CallingArguments(i), CallingArgumentTokenCollection)
                Else
                    cat = Nothing
                End If
            End If
            If cat Is Nothing OrElse cat.ContentsCount = 0 Then
                If arg.IsExternalType Then
                    s = s & "Type.Missing"
                Else
                    s = s & arg.DefaultValue()
                End If
            Else
                s = s & cat.ArgDefToTargetLanguage(arg)
            End If
            i += 1
        Next

        Return s

    End Function
    ''' <summary>
    ''' Resolves lazily, and falls back to Object when the identifier is unresolved or its
    ''' definition has no type.
    ''' </summary>
    Public Overrides Function SystemType() As System.Type
        If IsNothing(Definition) Then
            ResolveIdentifier()
        End If
        If IsNothing(Definition) Then
            Return GetType(Object)
        End If

        If IsNothing(Definition.Type) Then
            Return GetType(Object)
        End If
        Return Definition.Type.SystemType()
    End Function
    ''' <summary>
    ''' Only for array definitions. The pair right after the first pair's closing parenthesis is
    ''' marked as brackets, and the first pair is left to other code.
    ''' </summary>
    Public Sub FixFunctionReturningArray()
        Dim lt As LeftParenToken
        Dim rt As RightParenToken
        Dim tok As Token

        ' modifies the output of a function call so
        ' structure of data(1)(2) becomes (data[1])[2]

        If IsNothing(Definition) = False AndAlso Definition.IsArray() Then
            tok = Me.NextLogicalToken
            If IsNothing(tok) = False AndAlso tok.IsLeftParenToken Then
                rt = CType(tok, LeftParenToken).MatchingRightParenToken
                If IsNothing(rt) = False Then
                    tok = rt.NextLogicalToken
                    If IsNothing(tok) = False AndAlso tok.IsLeftParenToken Then
                        lt = CType(tok, LeftParenToken)
                        lt.ForArray = True
                        rt = lt.MatchingRightParenToken
                        If IsNothing(rt) = False Then rt.ForArray = True
                    End If
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' ReferencesDefaultProperty returns True only when the next token is "(", so the cast cannot
    ''' fail here.
    ''' </summary>
    Public Sub FixDefaultPropertyReference()
        If ReferencesDefaultProperty() Then
            Dim t As LeftParenToken = CType(NextLogicalToken, LeftParenToken)
            t.ForArray = True
            t.MatchingRightParenToken.ForArray = True
        End If
    End Sub
#End Region

End Class
