''' <summary>
''' An identifier token that names something declared elsewhere, resolves each of its dotted terms
''' to a definition, and renders the reference in the target language. Every constructor registers
''' the token with the project's reference list. ResolveIdentifier drives resolution: it applies any
''' enclosing With prefix, swaps built-in type keywords, parses calling arguments and consults the
''' shared resolution cache. It then resolves the first term through a ranked chain of scopes and
''' each later term from either its namespace or the previous term's definition, and finally
''' retargets New to a constructor and marks collection parentheses. The definition lives on the
''' last term, so Type, IsResolvedIdentifier, SystemType and the output methods depend on resolution
''' having run.
''' </summary>
Public Class IdentifierReferenceToken
    Inherits IdentifierToken

    ''' <summary>
    ''' When True, ToTargetLanguage appends ")" to this token's output so that a parenthesis opened
    ''' elsewhere is closed right after the name.
    ''' </summary>
    Private m_OutputRightParenAfterToken As Boolean = False
    ''' <summary>
    ''' Set by ParseCallingArguments from the parenthesized list after the name; Nothing when no
    ''' list follows, which CallingArgumentsCount reports as 0.
    ''' </summary>
    Private m_CallingArguments As ArgumentCollection

    ''' <summary>
    ''' Each constructor calls AddToIdentifierReferenceTokens only after the base constructor,
    ''' because the registration reads the type-name flag and Project that the base sets up.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        AddToIdentifierReferenceTokens()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
        AddToIdentifierReferenceTokens()
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute)
        AddToIdentifierReferenceTokens()
    End Sub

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

    ''' <summary>
    ''' True when a following "(...)" indexes a default property rather than calling something. It
    ''' requires a definition, no preceding New, and a definition that is a default property or a
    ''' type with one and no arguments. Parentheses must follow and must not be empty. Example:
    ''' "items(3)", where items' type has a default property, gives True, while "items()" and "New
    ''' Foo(3)" give False. FixDefaultPropertyReference relies on this result.
    ''' </summary>
    Public Function ReferencesDefaultProperty() As Boolean
        If IsNothing(Definition) Then Return False
        Dim prevToken As Token = PrevLogicalToken
        If Not IsNothing(prevToken) Then
            If prevToken.IsNewToken() Then
                Return False
            End If
        End If
        ' AndAlso binds tighter than OrElse, so the test reads: a default property, or else a type
        ' with a default property whose definition takes zero arguments.
        If (Definition.IsDefaultProperty()) OrElse _
            Definition.IsTypeWithDefaultProperty() AndAlso Definition.Arguments.ContentsCount = 0 Then
            Dim idRefToken As Token = NextLogicalToken
            If IsNothing(idRefToken) Then Return False
            If Not idRefToken.IsLeftParenToken() Then Return False
            idRefToken = idRefToken.NextLogicalToken
            If IsNothing(idRefToken) Then Return False
            If idRefToken.IsRightParenToken() Then Return False

            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Follows Type to the reference token's own definition; that definition must be a token on a
    ''' class line, and the answer comes from that ClassLine. Any failure along the chain gives
    ''' False, and exceptions are reported to the project before False is returned.
    ''' </summary>
    Private Function ReferencesTypeWithDefaultProperty() As Boolean
        Try
            If IsNothing(Type) Then Return False
            If Not Type.IsIdentifierToken() Then Return False
            If Not DirectCast(Type, IdentifierToken).IsIdentifierReferenceToken() Then Return False

            Dim typeDef As IIdentifierDefinition = DirectCast(Type, IdentifierReferenceToken).Definition
            If IsNothing(typeDef) Then Return False
            If Not typeDef.IsIdentifierToken() Then Return False

            Dim typeDefLogicalLine As LogicalLine = DirectCast(typeDef, IdentifierToken).LogicalLine()
            If IsNothing(typeDefLogicalLine) Then Return False
            If Not typeDefLogicalLine.IsClassLine() Then Return False

            Return DirectCast(typeDefLogicalLine, ClassLine).IsTypeWithDefaultProperty()

        Catch ex As Exception
            HandleException(Project, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Only tokens that are not type names are added, and only when a project is reachable;
    ''' exceptions go to the project's handler instead of aborting construction.
    ''' </summary>
    Private Sub AddToIdentifierReferenceTokens()
        Try
            If Not IsTypeNameToken() Then
                If Not IsNothing(Project) Then
                    Project.IdentifierReferenceTokens.Add(Me)
                End If
            End If
        Catch ex As Exception
            HandleException(Project, ex)
        End Try
    End Sub

    Public Overrides Function IsIdentifierReferenceToken() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' True when the name follows New or As, or when it is the last token inside a parenthesized
    ''' group opened right after CType, GetType or DirectCast. Example: in "CType(x, Foo)" the token
    ''' after Foo is ")", whose matching "(" follows CType, so Foo counts as a type reference.
    ''' </summary>
    Public Overridable Function IsTypeReference() As Boolean
        Try
            Dim prevToken As Token = PrevLogicalToken
            If Not IsNothing(prevToken) Then
                If prevToken.IsNewToken() OrElse prevToken.IsAsToken() Then
                    Return True
                End If
            End If

            Dim nextToken As Token = NextLogicalToken
            If IsNothing(nextToken) Then Return False
            If nextToken.IsRightParenToken() Then
                Dim matchingLeftParen As Token = DirectCast(nextToken, RightParenToken).MatchingLeftParenToken()
                If IsNothing(matchingLeftParen) Then Return False
                Dim prevToken2 As Token = matchingLeftParen.PrevLogicalToken
                If prevToken2.IsCTypeToken() OrElse prevToken2.IsGetTypeToken() OrElse _
                        prevToken2.IsDirectCastToken() Then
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
    ''' Derived from the definition's type. A token that is its own definition returns Nothing,
    ''' because Definition.Type would otherwise call this getter again without end. Assignments are
    ''' ignored.
    ''' </summary>
    Public Overrides Property Type() As IIdentifierDefinition
        Get
            If IsNothing(Definition) Then Return Nothing
            If Definition Is Me Then Return Nothing
            Return Definition.Type
        End Get
        Set(ByVal Value As IIdentifierDefinition)
            'Do Nothing
        End Set
    End Property

    ''' <summary>
    ''' Stored on the last term, so for "A.B.C" this is C's definition; setting it replaces only
    ''' that term's definition.
    ''' </summary>
    Public Property Definition() As IIdentifierDefinition
        Get
            Return LastTerm().Definition
        End Get
        Set(ByVal Value As IIdentifierDefinition)
            LastTerm().Definition = Value
        End Set
    End Property

    ''' <summary>
    ''' Compares every term of this reference with every term of the definition, not position by
    ''' position. Whenever ShouldCorrectSpelling accepts a pair, the term's text g is replaced by
    ''' the definition term's g. Nothing happens while the reference is unresolved.
    ''' </summary>
    Private Sub CorrectSpelling()
        Try
            If IsNothing(Definition) Then Return
            For i As Integer = 0 To Terms.Length - 1
                Dim defToken As Term
                Dim term As Term
                For j As Integer = 0 To Definition.Terms.Length - 1
                    term = DirectCast(Terms(i), Term)
                    defToken = DirectCast(Definition.Terms(j), Term)
                    If ShouldCorrectSpelling(defToken.g, term.g) Then
                        term.g = defToken.g
                    End If
                Next j
            Next i
        Catch ex As Exception
            HandleException(Project, ex)
        End Try
    End Sub


    ''' <summary>
    ''' True as soon as the last term has any definition, including a constructor chosen after New.
    ''' </summary>
    Public ReadOnly Property IsResolvedIdentifier() As Boolean
        Get
            If Definition Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' When the first term equals the project's root namespace, ignoring case, everything up to and
    ''' including the first dot is removed from Value. Example: root "App" and Value "App.Util.Log"
    ''' give "Util.Log". A single-term Value is left unchanged.
    ''' </summary>
    Private Sub RemoveFirstTermIfRootNamespace()
        Try
            If IsNothing(Project) Then Return
            If IsNothing(FirstTerm()) Then Return
            If IsNothing(FirstTerm().g) Then Return
            If IsNothing(Project.RootNamespace) Then Return

            If FirstTerm().g.ToUpper() <> Project.RootNamespace.ToUpper() Then Return

            Dim idx As Integer = InStr(Value, ".")
            If idx = 0 Then Return

            Dim newValue As String = Mid(Value, idx + 1)

            Value = newValue
        Catch ex As Exception
            HandleException(Project, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Maps the language keywords Date, Long, Integer and Short to their framework type names,
    ''' keeping any text from the first dot onward. Examples: "Integer.MaxValue" becomes
    ''' "Int32.MaxValue", and "Date" becomes "DateTime". Any other first term returns early without
    ''' touching Value.
    ''' </summary>
    Private Sub ReplaceFirstTermIfBuiltInType()
        Try
            Dim term As String = FirstTerm().g.ToUpper()
            Dim replaceType As String
            Select Case term
                Case "DATE"
                    replaceType = "DateTime"
                Case "LONG"
                    replaceType = "Int64"
                Case "INTEGER"
                    replaceType = "Int32"
                Case "SHORT"
                    replaceType = "Int16"
                Case Else
                    Return
            End Select
            Dim idx As Integer = InStr(Value, ".")

            If idx = 0 Then
                Value = replaceType
            Else
                Value = replaceType & Mid(Value, idx)
            End If
        Catch ex As Exception
            HandleException(Project, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds CallingArguments from the tokens strictly between the "(" right after the name and
    ''' its matching ")". Example: "(" at logical index 3 and ")" at 7 give the range 4 to 6. With
    ''' no "(" or no match, the existing value is kept.
    ''' </summary>
    Private Sub ParseCallingArguments()
        If IsNothing(NextLogicalToken) Then Return
        If NextLogicalToken.IsLeftParenToken() Then
            Dim leftParenToken As LeftParenToken = NextLogicalToken
            Dim rightParenToken As RightParenToken = leftParenToken.MatchingRightParenToken()
            If IsNothing(rightParenToken) Then Return
            CallingArguments = New ArgumentCollection(LogicalLineTokenCollection, CInt(leftParenToken.LogicalLineIndex + 1), CInt(rightParenToken.LogicalLineIndex - 1))
        End If
    End Sub

    Public Function CallingArgumentsCount() As Integer
        If IsNothing(CallingArguments) Then Return 0
        Return CallingArguments.ContentsCount
    End Function


    ''' <summary>
    ''' Skips conditional-compilation If lines and tokens inside attributes. The With prefix must be
    ''' applied before the built-in swap and the lookups so that a leading-dot member is looked up
    ''' by its full path. Arguments are parsed before the cache check because only argument-free
    ''' references may use the cache.
    ''' </summary>
    Public Sub ResolveIdentifier(Optional ByVal tryQualifyingWithImports As Boolean = True)
        Try
            If LogicalLine().IsConditionalIfThenLine() Then Return
            If IsInAttribute Then Return

            AppendWithPrefix()

            ReplaceFirstTermIfBuiltInType()

            ParseCallingArguments()

            ' The cache is keyed by Value. A key holding a stored term collection is copied into
            ' Terms and jumps straight to paren marking. A key holding Nothing, or no key at all,
            ' counts as a non-match and full resolution continues.
            If CacheResolutions Then
                If CachedResolutions.ContainsKey(Value) AndAlso CallingArgumentsCount() = 0 Then
                    If Not CachedResolutions(Value) Is Nothing Then
                        CachedResolutionMatches += 1
                        Terms.CopyFromCache(DirectCast(CachedResolutions(Value), TermCollection))
                        GoTo MarkCollectionParens
                    Else
                        CachedResolutionNonMatches += 1
                    End If
                Else
                    CachedResolutionNonMatches += 1
                End If
            End If

            ' First-term resolution must finish first, because every later term is looked up from
            ' the namespace or definition of the term before it.
            ResolveFirstTerm(tryQualifyingWithImports)

            Dim fullIdentifier As String
            ' Builds the dotted path term by term. For "System.IO.File", term 1 gets Identifier
            ' "System.IO" and term 2 gets "System.IO.File", so namespace lookups see the full
            ' prefix.
            fullIdentifier = CType(Terms.Contents(0), Term).g
            For i As Integer = 1 To Terms.ContentsCount - 1
                Dim term As Term = DirectCast(Terms.Contents(i), Term)
                Dim prevTerm As Term = DirectCast(Terms.Contents(i - 1), Term)
                fullIdentifier &= "." & term.g
                term.Identifier = fullIdentifier
                If Not term.IsResolved() Then
                    ' After a root-namespace term the lookup searches project identifiers. After
                    ' any other namespace it searches the namespace caches and assemblies. After a
                    ' non-namespace term it searches members of the previous definition.
                    ' Project.Namespaces is the last fallback for each term.
                    If prevTerm.IsNamespace Then
                        If prevTerm.ResolutionType = ResolutionType.ROOT_NAMESPACE Then
                            ResolveTermFromRootNamespace(term, fullIdentifier, tryQualifyingWithImports)
                        Else
                            ResolveTermFromNamespace(term, fullIdentifier, tryQualifyingWithImports)
                        End If
                    Else
                        ResolveTermFromDefinition(prevTerm, term, tryQualifyingWithImports)
                    End If
                    If Not term.IsResolved() Then
                        Project.Namespaces.ResolveTerm(term)
                    End If
                End If
            Next i

            ' After New the name is retargeted from the type to the constructor that best fits the
            ' calling arguments, and the last term is marked CONSTRUCTOR. Without a match the type
            ' definition stays.
            If Not IsNothing(Definition) Then
                Dim prevToken As Token = PrevLogicalToken
                If Not IsNothing(prevToken) Then
                    If prevToken.IsNewToken() Then
                        Dim constructorDef As IIdentifierDefinition
                        constructorDef = Definition.Constructors().BestMatchForArguments(CallingArguments)
                        If Not IsNothing(constructorDef) Then
                            Definition = constructorDef
                            LastTerm().ResolutionType = ResolutionType.CONSTRUCTOR
                        End If
                    End If
                End If
            End If


            ' Writes to the cache only for argument-free references, matching the read side, and
            ' only fills a key that already exists with Nothing, storing a copy of the resolved
            ' terms.
            If CacheResolutions AndAlso CallingArgumentsCount() = 0 Then
                If CachedResolutions.ContainsKey(Value) Then
                    If CachedResolutions(Value) Is Nothing Then
                        CachedResolutions(Value) = Terms.CopyForCache()
                    End If
                Else
                    If ShouldBeCached() Then
                    End If
                End If
            End If

' Reached both after full resolution and straight from a cache hit. Parentheses after a name whose
' definition implements a collection interface become indexer brackets. Examples: "list(0)" gets
' brackets, while "New List(...)" and "list()" are left alone.
MarkCollectionParens:
            If Not IsNothing(Definition) Then
                Dim nextToken As Token = NextLogicalToken
                If Not IsNothing(nextToken) AndAlso nextToken.IsLeftParenToken() Then
                    Dim prevToken As Token = PrevLogicalToken
                    If Not IsNothing(prevToken) AndAlso prevToken.IsNewToken() Then Return
                    If nextToken.NextLogicalToken.IsRightParenToken() Then Return
                    If Definition.ImplementsCollectionInterface() Then
                        Dim leftParenToken As LeftParenToken = nextToken
                        leftParenToken.ForArray = True
                        leftParenToken.MatchingRightParenToken().ForArray = True
                    End If
                End If
            End If

        Catch ex As Exception
            HandleException(Project, ex)
        End Try
    End Sub

    ''' <summary>
    ''' False whenever the reference resolved to something other than an external object. Otherwise
    ''' True only for Values beginning with "System." or "Microsoft." exactly as cased. Example:
    ''' "System.Text" (11 characters) gives True, and "Sys" stops at the length check.
    ''' </summary>
    Private Function ShouldBeCached() As Boolean
        If Not IsNothing(Definition) AndAlso Not Definition.IsExternalObject() Then Return False

        Dim length As Integer = Value.Length
        If length < 7 Then Return False
        If Left(Value, 7) = "System." Then Return True
        If length < 10 Then Return False
        If Left(Value, 10) = "Microsoft." Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Tries, in order: the namespace cache, the My.WebServices namespace itself, and web-service
    ''' classes under it. It then tries each referenced assembly and, only when qualifying is
    ''' allowed, the project-wide brute-force search. If all of these fail, a
    ''' CannotResolveTermFromNamespace event is raised.
    ''' </summary>
    Private Sub ResolveTermFromNamespace(ByVal term As Term, ByVal identifier As String, Optional ByVal tryQualifyingWithImports As Boolean = True)
        Try
            If term.PopulateFromNamespaceCache(identifier) Then Return

            If identifier.ToUpper() = "MY.WEBSERVICES" Then
                term.IsNamespace = True
                term.ResolutionType = ResolutionType.MY_WEBSERVICES
                Return
            End If

            ' Term indexes are zero-based, so Index 2 is the class name in
            ' "My.WebServices.Weather"; it is matched case-insensitively against class names in
            ' the web reference files.
            If term.Index = 2 AndAlso identifier.ToUpper() Like "MY.WEBSERVICES.*" Then
                For Each webFile As VBFile In Project.WebReferenceVBFiles()
                    For Each classLine As ClassLine In webFile.ClassLines.Contents
                        If classLine.Name.Value.ToUpper() = term.g.ToUpper() Then
                            term.Definition = classLine.Name
                            term.ResolutionType = ResolutionType.WEB_SERVICE_CLASS
                            Return
                        End If
                    Next classLine
                Next webFile
            End If

            Dim assemblyRef As AssemblyReference
            For Each assemblyRef In Project.References.Contents
                If IsNothing(assemblyRef) Then Continue For
                If IsNothing(assemblyRef.Assembly) Then Continue For
                If assemblyRef.Assembly.ResolveTerm(term, identifier) Then Return
            Next assemblyRef


            If Not tryQualifyingWithImports Then
                Return
            End If

            If ResolveTermBruteForce(term) Then
                ' A brute-force match makes namespace terms that AddPreceedingNamespace inserted
                ' unnecessary, so the owning token's terms are rebuilt from cache copies without
                ' them and renumbered from 0.
                If term.Token.Terms.HasManuallyAddedNamespace() Then
                'Delete manually added namespaces
                Dim tmpTerms As New TermCollection()
                For Each term2 As Term In term.Token.Terms.Contents
                    If Not term2.IsManuallyAddedNamespace Then
                        tmpTerms.Add(term2.CopyForCache())
                    End If
                Next term2
                tmpTerms.RenumberTerms()
                term.Token.Terms = tmpTerms
                End If
                Return
            End If

            Project.RaiseConversionEvent(ConversionEventType.CannotResolveTermFromNamespace, term, identifier, "Cannot Resolve Term From Namespace")

        Catch ex As Exception
            HandleException(Project, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Me, MyBase, MyClass and blank terms are never searched this way. Project-wide identifiers
    ''' with the same uppercase name are narrowed to tokens outside any routine that are not
    ''' argument names, so locals and parameters elsewhere cannot match. Referenced assemblies are
    ''' tried last.
    ''' </summary>
    Private Function ResolveTermBruteForce(ByVal term As Term) As Boolean
        If term Is Nothing Then Return False
        If term.g = "Me" OrElse term.g = "" Then Return False
        If term.g = "MyBase" OrElse term.g = "MyClass" Then Return False
        Dim allIdentifiers As IdentifierIndexedCollection = term.Token.Project.AllIdentifiers
        ' The collection's indexer is used as a presence test for the uppercase name before the
        ' matching token collection is fetched.
        If allIdentifiers(term.g.ToUpper()) Then
            Dim idTokens As SameNamedIdentifierTokenCollection _
                = CType(allIdentifiers.Item(term.g.ToUpper()), SameNamedIdentifierTokenCollection)
            Dim keepTokens As New SameNamedIdentifierTokenCollection()
            For Each token As Token In idTokens.Contents
                If token.LogicalLine.ContainingRoutineLine Is Nothing AndAlso _
                  Not token.IsArgumentNameToken() Then
                    keepTokens.Add(token)
                End If
            Next token
            If keepTokens(term) Then Return True
        End If

        Dim assemblyRef As AssemblyReference
        For Each assemblyRef In Project.References.Contents
            If IsNothing(assemblyRef) Then Continue For
            If IsNothing(assemblyRef.Assembly) Then Continue For
            If assemblyRef.Assembly.ResolveTerm(term, , True) Then Return True
        Next assemblyRef
        Return False
    End Function

    ''' <summary>
    ''' Looks the term up among the previous term's definition and then its type's members, with Me,
    ''' MyBase and MyClass allowing members visible from inside the class. On failure, when
    ''' qualifying is allowed, the previous term is re-resolved. If its definition's FullName
    ''' changes, the loop retries the lookup; it stops once re-resolution yields nothing new. Only
    ''' the outermost call raises the failure event.
    ''' </summary>
    Private Sub ResolveTermFromDefinition(ByVal prevTerm As Term, ByVal term As Term, Optional ByVal tryQualifyingWithImports As Boolean = True, Optional ByVal isRecursive As Boolean = False)
        Try
            Do
                If Not IsNothing(prevTerm) Then
                    Dim resolveToMe As Boolean
                    Select Case prevTerm.g.ToUpper()
                        Case "ME", "MYBASE", "MYCLASS"
                            resolveToMe = True
                        Case Else
                            resolveToMe = False
                    End Select

                    If Not prevTerm.Definition Is Nothing Then
                        If prevTerm.Definition(term, , resolveToMe) Then Return

                        If Not IsNothing(prevTerm.Definition.Type) Then
                            If prevTerm.Definition.Type(term, , resolveToMe) Then Return
                        End If
                    End If
                End If

                If Not tryQualifyingWithImports Then
                    Return
                End If

                Dim prevTermDef As IIdentifierDefinition = prevTerm.Definition
                If IsNothing(prevTermDef) Then Exit Do
                ' A first term is forced to UNRESOLVED because ResolveFirstTerm returns at once
                ' for resolved terms. Its saved resolution type is restored afterwards. If the
                ' definition stays the same, the definition's type name is re-resolved too, and a
                ' change there also triggers a retry.
                If prevTerm.IsFirstTerm() Then
                    Dim resolutionTypeHolder As ResolutionType = prevTerm.ResolutionType
                    prevTerm.ResolutionType = ResolutionType.UNRESOLVED
                    ResolveFirstTerm(tryQualifyingWithImports, True)
                    If IsNothing(prevTerm.Definition) Then Exit Do
                    If prevTermDef.FullName() <> prevTerm.Definition.FullName() Then Continue Do
                    ' If the previous definition's type is not a TypeNameToken, the cast throws,
                    ' the empty handler absorbs it, and the loop exits.
                    Try
                        prevTerm.ResolutionType = resolutionTypeHolder
                        Dim prevDefTypeName As TypeNameToken = CType(prevTerm.Definition.Type, TypeNameToken)
                        prevDefTypeName.LastTerm().ResolutionType = ResolutionType.UNRESOLVED
                        Dim typeDef As IIdentifierDefinition = prevDefTypeName.Definition
                        prevDefTypeName.ResolveIdentifier()
                        If typeDef.FullName() <> prevDefTypeName.Definition.FullName() Then Continue Do
                    Catch
                    End Try
                    Exit Do
                Else
                    ' A later previous term is re-resolved the same way ResolveIdentifier would,
                    ' from its own predecessor, passing isRecursive so the nested call raises no
                    ' event of its own.
                    If prevTerm.PreviousTerm().IsNamespace Then
                        If prevTerm.PreviousTerm().ResolutionType = ResolutionType.ROOT_NAMESPACE Then
                            ResolveTermFromRootNamespace(prevTerm, prevTerm.Identifier, tryQualifyingWithImports)
                        Else
                            ResolveTermFromNamespace(prevTerm, prevTerm.Identifier, tryQualifyingWithImports)
                        End If
                    Else
                        ResolveTermFromDefinition(prevTerm.PreviousTerm(), prevTerm, tryQualifyingWithImports, True)
                    End If

                    If IsNothing(prevTerm.Definition) OrElse prevTermDef.FullName() = prevTerm.Definition.FullName() Then
                        Exit Do
                    End If
                End If
            Loop

            If Not isRecursive Then
                Project.RaiseConversionEvent(ConversionEventType.CannotResolveTermFromDefinition, term, prevTerm, "Cannot Resolve Term From Definition")
            End If

        Catch ex As Exception
            HandleException(Project, ex)
        End Try
    End Sub

    Private Function IsGlobal() As Boolean
        Return Terms.IsGlobal
    End Function

    ''' <summary>
    ''' The order sets precedence. Global-qualified names first check the root namespace. Otherwise
    ''' a blank first term is taken from the preceding expression, and keywords such as Me, True or
    ''' Value are handled next. Enclosing lines, containing namespaces, project identifiers,
    ''' references, the root namespace, imported namespaces, import aliases, import qualification,
    ''' an EventHandler-suffix retry and finally brute force follow. Nearer scopes therefore win
    ''' over project-wide ones.
    ''' </summary>
    Private Sub ResolveFirstTerm(Optional ByVal tryQualifyingWithImports As Boolean = True, Optional ByVal isRecursive As Boolean = False)
        Try
            Dim term As Term = FirstTerm()
            If term.IsResolved() Then Return
            Dim identifier As String = term.g.ToUpper()
            Dim isStillAmbiguousEventHandler As Boolean = False
' Re-entered after the EventHandler suffix is stripped. Only the namespace-cache lookup and the
' keyword Select read identifier; the later lookups still use term.g.
Retry:
            If term.PopulateFromNamespaceCache(identifier) Then Return

            If IsGlobal() Then
                If ResolveFirstTermToProjectRootNamespace() Then Return
            Else 'not IsGlobal
                ' A blank first term comes from a Value that starts with a dot and was not
                ' expanded by a With prefix, so it can only refer to the preceding expression; if
                ' that fails, no other scope is tried.
                If term.g.Length() = 0 Then 'resolved blank firstterm
                    If ResolveBlankFirstTerm(term) Then Return
                    GoTo ReportNotResolved
                End If

                Select Case identifier
                    Case "VALUE"  'In the value of a Set Property statement
                        If ResolveFirstTermValue(term) Then Return
                    Case "TRUE"
                        ResolveFirstTermBoolean(term)
                        Return
                    Case "FALSE"
                        ResolveFirstTermBoolean(term)
                        Return
                    Case "ME"
                        If ResolveFirstTermMeMyClass(term) Then Return
                    Case "MYCLASS"
                        If ResolveFirstTermMeMyClass(term) Then Return
                    Case "MYBASE"
                        If ResolveFirstTermMyBase(term) Then Return
                    Case "MY"
                        ResolveFirstTermMy(term)
                        Return
                End Select

                If ResolveFirstTermForEachVariable(term) Then Return
            End If

            If ResolveFirstTermContainingLines(term) Then Return
            If ResolveFirstTermContainingNamespaces(term) Then Return

            If Project.Identifiers(term, Project.RootNamespace) Then Return  'look for identifieers defined in the app
            If Project.References(term) Then Return  'look for identifieers defined in the references

            If ResolveFirstTermToProjectRootNamespace() Then Return

            If ResolveFirstTermImportedNamespaces(term) Then Return
            If File.ImportDefinitions.ResolveAlias(term) Then Return

            If tryQualifyingWithImports Then
                If ResolveFirstTermQualifyWithImports(term) Then Return
            End If
            ' Example: "BUTTON1_CLICKEVENTHANDLER" becomes "BUTTON1_CLICK". The flag allows at
            ' most one retry.
            If identifier Like "*EVENTHANDLER" AndAlso Not isStillAmbiguousEventHandler Then
                'VB.Net Editor sometimes adds additional EventHandler to handler name, maybe a bug
                identifier = Microsoft.VisualBasic.Left(identifier, identifier.Length - "EventHandler".Length)
                isStillAmbiguousEventHandler = True
                GoTo Retry
            End If

            ' Recursive calls from ResolveTermFromDefinition skip brute force so that
            ' re-resolution stays within scoped lookups.
            If Not isRecursive Then
                If ResolveTermBruteForce(term) Then Return
            End If
ReportNotResolved:
            ' Trial resolutions from ResolveFirstTermQualifyWithImports pass False and recursive
            ' calls pass isRecursive, so neither reports a failure; only the final outer attempt
            ' does.
            If tryQualifyingWithImports Then
                If Not isRecursive Then
                    Project.RaiseConversionEvent(ConversionEventType.CannotResolveFirstTerm, term, Nothing, "First Term " & term.g & " Not Resolved")
                End If
            End If
        Catch ex As Exception
            HandleException(Project, ex)
        End Try
    End Sub

    Private Sub ResolveFirstTermMy(ByVal term As Term)
        term.IsNamespace = True
        term.ResolutionType = ResolutionType.MY_NAMESPACE
    End Sub


    ''' <summary>
    ''' For each import, Value is rewritten as "import.original" and the whole identifier is
    ''' resolved again without further qualifying, which prevents endless nesting. Example: imports
    ''' "System.IO" and Value "File" try "System.IO.File". The first success keeps the rewritten
    ''' Value and terms; if none succeeds, both are restored.
    ''' </summary>
    Private Function ResolveFirstTermQualifyWithImports(ByVal term As Term) As Boolean
        Try
            Dim identifierValue As String = Value
            Dim savedTerms As TermCollection = Terms
            For Each importNamespace As String In File.AllImportDefinitions
                Value = importNamespace & "." & identifierValue
                ResolveIdentifier(False)
                If Not IsNothing(Definition) Then
                    Return True
                End If
            Next importNamespace
            Value = identifierValue
            Terms = savedTerms
            Return False

        Catch ex As Exception
            ModMain.HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' For each import, "import.g" is looked up by uppercase key in every referenced assembly's
    ''' namespace table. On a hit, the stored namespace replaces the first term as a run of
    ''' namespace terms and is cached. Example: Imports System and first term "IO" match
    ''' "System.IO".
    ''' </summary>
    Private Function ResolveFirstTermImportedNamespaces(ByVal term As Term) As Boolean
        Dim namespaceIdentifier As String = term.g.ToUpper()
        For Each importNamespace As String In File.AllImportDefinitions
            namespaceIdentifier = importNamespace & "." & term.g
            For Each assemblyRef As AssemblyReference In Project.References.Contents
                If IsNothing(assemblyRef) Then Continue For
                If IsNothing(assemblyRef.Assembly) Then Continue For
                If IsNothing(assemblyRef.Assembly.Namespaces) Then Continue For
                If assemblyRef.Assembly.Namespaces.ContainsKey(namespaceIdentifier.ToUpper()) Then
                    AddPreceedingNamespace(assemblyRef.Assembly.Namespaces(namespaceIdentifier.ToUpper()).ToString())
                    term.ResolutionType = ResolutionType.EXTERNAL_ASSEMBLY_NAMESPACE
                    term.IsNamespace = True
                    AddToNamespaceCache(namespaceIdentifier)
                    Return True
                End If
            Next assemblyRef
        Next importNamespace
        Return False
    End Function


    ''' <summary>
    ''' Members of modules in enclosing namespaces are visible without qualification, so they are
    ''' checked before classes. Classes are then matched by uppercase name, and the term's spelling
    ''' is corrected to the declared casing.
    ''' </summary>
    Private Function ResolveFirstTermContainingNamespaces(ByVal term As Term) As Boolean
        For Each containingNamespace As NamespaceLineCollection In LogicalLine().ContainingNamespaces
            If IsNothing(containingNamespace) Then Continue For
            For Each containingModuleLine As ModuleLine In containingNamespace.Modules.Contents
                If containingModuleLine(term, "", False) Then
                    term.ResolutionType = ResolutionType.MODULE_IDENTIFIER
                    Return True
                End If
            Next containingModuleLine
        Next containingNamespace

        For Each containingNamespace As NamespaceLineCollection In LogicalLine().ContainingNamespaces
            If IsNothing(containingNamespace) Then Continue For
            If containingNamespace.Classes(term.g.ToUpper()) Then
                Dim classname As AggregateNameToken = CType(containingNamespace.Classes.Item(term.g.ToUpper()), ClassLine).Name
                If term.CanAssignDefinition(classname) Then
                    term.Definition = classname
                    term.ResolutionType = ResolutionType.CONTAINING_NAMESPACE_CLASS
                    If ShouldCorrectSpelling(classname.Value, term.g.ToUpper()) Then
                        term.g = classname.Value
                    End If

                    Return True
                End If
            End If
        Next containingNamespace

        Return False

    End Function

    ''' <summary>
    ''' Checks each enclosing line in the order ContainingLines gives. For each line it tries, in
    ''' turn: a With variable (typed by its expression), a For Each control variable, identifiers
    ''' declared in that line, and, for named lines, the line's own name, its arguments and, for
    ''' classes, each superclass up the chain.
    ''' </summary>
    Private Function ResolveFirstTermContainingLines(ByVal term As Term) As Boolean
        For Each containingLine As LogicalLine In Me.LogicalLine().ContainingLines
            If containingLine.IsWithLine() Then
                Dim withLine As WithLine = CType(containingLine, WithLine)
                If withLine.WithVariableName().ToUpper() = term.g.ToUpper() Then
                    If Not IsNothing(withLine.Expression) Then
                        Dim typeDef As IIdentifierDefinition = withLine.Expression.TypeDefinition()
                        If term.CanAssignDefinition(typeDef) Then
                            term.ResolutionType = ResolutionType.WITH_VARIABLE
                            term.Definition = typeDef
                            Return True
                        End If
                    End If
                End If
            End If

            If containingLine.IsForEachLine() Then
                Dim forEachLine As ForEachLine = CType(containingLine, ForEachLine)
                If Not IsNothing(forEachLine.LoopControlVariableDef) AndAlso _
                       forEachLine.LoopControlVariableDef.Name.Value.ToUpper() = term.g.ToUpper() Then
                    term.ResolutionType = ResolutionType.FOREACH_VARIABLE
                    term.Definition = forEachLine.LoopControlVariableDef.Name
                    Return True
                End If
            End If

            If DirectCast(containingLine, AggregateLogicalLine).Identifiers(term) Then
                term.ResolutionType = ResolutionType.CONTAINING_IDENTIFIER
                Return True
            End If

            ' The name match requires both tokens to be type names and does not return, so
            ' argument, superclass and outer-line checks still run and may replace it.
            If containingLine.IsNamedAggregateLogicalLine() Then
                Dim nal As NamedAggregrateLogicalLine = CType(containingLine, NamedAggregrateLogicalLine)
                If nal.Name.Value.ToUpper() = term.g.ToUpper() Then
                    If IsTypeNameToken() AndAlso nal.Name.IsTypeNameToken() Then
                        term.Definition = nal.Name
                        term.ResolutionType = ResolutionType.CONTAINING_NAME
                    End If
                End If

                If term.g.ToUpper() <> "ME" AndAlso term.g.ToUpper() <> "MYBASE" AndAlso term.g.ToUpper() <> "MYCLASS" Then
                    For Each argumentDef As ArgumentDefinition In nal.Arguments.Contents
                        If IdentifierMatch(argumentDef.Name.Value, term.g.ToUpper()) AndAlso term.CanAssignDefinition(argumentDef.Name) Then
                            term.Definition = argumentDef.Name
                            term.ResolutionType = ResolutionType.ARGUMENT
                            Return True
                        End If
                    Next argumentDef
                End If
                If containingLine.IsClassLine() Then
                    Dim super As IClassDefinition = DirectCast(containingLine, ClassLine).Superclass()
                    Do While Not IsNothing(super)
                        If CType(super, IIdentifierDefinition)(term, , True) Then
                            Return True
                        End If
                        super = super.Superclass()
                    Loop
                End If
            End If

        Next containingLine

        Return False

    End Function

    ''' <summary>
    ''' Covers a control variable declared in the For Each header itself, which is not among the
    ''' containing lines. A name match returns True even when CanAssignDefinition refuses, which
    ''' ends first-term resolution without a definition.
    ''' </summary>
    Private Function ResolveFirstTermForEachVariable(ByVal term As Term) As Boolean
        Dim line As LogicalLine = Me.LogicalLine()
        If Not IsNothing(line) Then
            If line.IsForEachLine() Then
                Dim forEachLine As ForEachLine = CType(line, ForEachLine)
                If Not IsNothing(forEachLine.LoopControlVariableDef) AndAlso _
                       forEachLine.LoopControlVariableDef.Name.Value.ToUpper() = term.g.ToUpper() Then
                    If term.CanAssignDefinition(forEachLine.LoopControlVariableDef.Name) Then
                        term.Definition = forEachLine.LoopControlVariableDef.Name
                        term.ResolutionType = ResolutionType.FOREACH_VARIABLE
                    End If
                    Return True
                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Uses the first class line with a superclass. A superclass declared in the project resolves
    ''' to its name token; any other superclass definition is used directly.
    ''' </summary>
    Private Function ResolveFirstTermMyBase(ByVal term As Term) As Boolean
        For Each containingLine As LogicalLine In Me.LogicalLine().ContainingLines
            If containingLine.IsClassLine() Then
                Dim super As IIdentifierDefinition = DirectCast(containingLine, ClassLine).Superclass()
                If Not IsNothing(super) Then
                    If super.IsClassLine() Then
                        term.Definition = CType(super, ClassLine).Name
                    Else
                        term.Definition = super
                    End If
                    term.ResolutionType = ResolutionType.MYBASE
                    Return True
                End If
            End If
        Next containingLine
        Return False
    End Function

    ''' <summary>
    ''' Inside a Set accessor whose parameter is named Value, the term resolves to that parameter.
    ''' Outside any Set accessor, it is marked PROPERTY_SET_VALUE with no definition. Inside a Set
    ''' accessor with a differently named parameter, it returns False and the normal scopes are
    ''' searched.
    ''' </summary>
    Private Function ResolveFirstTermValue(ByVal term As Term) As Boolean
        Dim propertySetLine As PropertySetLine = Me.LogicalLine().ContainingPropertySetLine
        If Not IsNothing(propertySetLine) Then
            Dim variableNameToken As VariableNameToken = propertySetLine.VariableName
            If Not IsNothing(variableNameToken) Then
                If (variableNameToken.Value.ToUpper() = "VALUE") AndAlso term.CanAssignDefinition(propertySetLine.VariableName) Then
                    term.Definition = propertySetLine.VariableName
                    term.ResolutionType = ResolutionType.PROPERTY_SET_VALUE
                    Return True
                End If
            End If
        Else
            'To Resolve X = Value outside of Context
            term.Definition = Nothing
            term.ResolutionType = ResolutionType.PROPERTY_SET_VALUE
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Me and MyClass resolve to the name of the first type line among the containing lines.
    ''' </summary>
    Private Function ResolveFirstTermMeMyClass(ByVal term As Term) As Boolean
        For Each containingLine As LogicalLine In Me.LogicalLine().ContainingLines
            If containingLine.IsTypeLine() Then
                term.Definition = CType(containingLine, TypeLine).Name
                term.ResolutionType = ResolutionType.ME_OR_MYCLASS
                Return True
            End If
        Next containingLine
        Return False
    End Function


    ''' <summary>
    ''' True and False always resolve to the external Boolean type, so ResolveFirstTerm returns
    ''' without searching scopes.
    ''' </summary>
    Private Sub ResolveFirstTermBoolean(ByVal term As Term)
        term.Definition = ExternalType.InstanceFor(GetType(Boolean))
        term.ResolutionType = ResolutionType.BOOLEAN

    End Sub


    ''' <summary>
    ''' Compares the first term with the root namespace, ignoring case, and marks it as a
    ''' ROOT_NAMESPACE namespace so later terms are looked up among project identifiers.
    ''' </summary>
    Private Function ResolveFirstTermToProjectRootNamespace() As Boolean
        If Not IsNothing(Project) AndAlso Not IsNothing(Project.RootNamespace) AndAlso FirstTerm().g.ToUpper() = Project.RootNamespace.ToUpper() Then
            FirstTerm().IsNamespace = True
            FirstTerm().ResolutionType = ResolutionType.ROOT_NAMESPACE
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' A blank first term takes its definition from the expression before it. Example: after a
    ''' literal, as in "\"abc\".Length", it uses the literal's definition. After ")", as in
    ''' "items(0).Name", a type with a default property contributes that property's type instead of
    ''' its own.
    ''' </summary>
    Private Function ResolveBlankFirstTerm(ByVal term As Term) As Boolean
        Dim prevToken As Token = PrevLogicalToken
        If IsNothing(prevToken) Then Return False
        If prevToken.IsLiteralToken() Then
            Dim prevTokenDef As IIdentifierDefinition = DirectCast(prevToken, LiteralToken).Definition()
            If Not IsNothing(prevTokenDef) Then
                term.Definition = prevTokenDef
                term.ResolutionType = ResolutionType.PRECEEDING_EXPRESSION
                Return True
            End If
        End If
        If Not prevToken.IsRightParenToken() Then Return False
        Dim identifierDef As IIdentifierDefinition = DirectCast(prevToken, RightParenToken).Definition()
        If Not IsNothing(identifierDef) Then
            If identifierDef.IsTypeWithDefaultProperty() Then
                identifierDef = identifierDef.DefaultPropertyType()
                If Not IsNothing(identifierDef) Then
                    term.Definition = identifierDef
                    term.ResolutionType = ResolutionType.PRECEEDING_EXPRESSION
                    Return True
                End If
            Else
                term.Definition = identifierDef
                term.ResolutionType = ResolutionType.PRECEEDING_EXPRESSION
                Return True
            End If

        End If
        Return False
    End Function

    ''' <summary>
    ''' Searches only project identifiers under the root namespace. The failure event is raised only
    ''' when qualifying is allowed, so trial resolutions stay silent.
    ''' </summary>
    Private Sub ResolveTermFromRootNamespace(ByVal term As Term, ByVal identifier As String, Optional ByVal tryQualifyingWithImports As Boolean = True)
        Try
            If term.IsResolved() Then Return

            Dim id As String = term.g.ToUpper()

            If Project.Identifiers(term, Project.RootNamespace) Then Return
            If tryQualifyingWithImports Then
                Project.RaiseConversionEvent(ConversionEventType.CannotResolveFirstTerm, term, Nothing, "First Term from Root Namespace " & term.g & " Not Resolved")
            End If

        Catch ex As Exception
            HandleException(Project, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Splits the namespace on dots and puts those terms in place of the current first term,
    ''' keeping the rest. Example: "System.IO" with terms [IO, File] gives [System, IO, File]. Every
    ''' part but the last is flagged as manually added so that ResolveTermFromNamespace can remove
    ''' them later.
    ''' </summary>
    Public Sub AddPreceedingNamespace(ByVal namespaceString As String)
        Try
            Dim namespaceCollection As String() = Split(namespaceString, ".")
            Dim newTerms As New TermCollection()
            For i As Integer = 0 To UBound(namespaceCollection)
                Dim newterm As New Term(namespaceCollection(i), Me, i)
                newterm.IsNamespace = True
                If i < UBound(namespaceCollection) Then
                    newterm.IsManuallyAddedNamespace = True
                End If
                newterm.ResolutionType = ResolutionType.EXTERNAL_ASSEMBLY_NAMESPACE
                newTerms.Add(newterm)
            Next i
            For i As Integer = 1 To Terms.ContentsCount - 1
                newTerms.Add(CType(Terms(i), Term))
            Next i
            newTerms.RenumberTerms()
            Terms = newTerms
        Catch ex As Exception
            HandleException(Project, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Only Values that are empty or start with "." get the prefix. After a token ending in ")" or
    ''' after a literal, the leading dot belongs to that expression, so nothing is added. The prefix
    ''' comes from the first With line among the containing lines, and an empty one is used when
    ''' there is none.
    ''' </summary>
    Private Sub AppendWithPrefix()
        Try
            If Value.Length > 0 AndAlso Left(Value, 1) <> "." Then Return
            Dim prevToken As Token = PrevLogicalToken
            If Not IsNothing(prevToken) Then
                If prevToken.Value.Length > 0 AndAlso Right(prevToken.Value, 1) = ")" Then
                    Return
                End If
                If prevToken.IsLiteralToken() Then
                    Return
                End If
            End If
            Dim withPrefix As String = ""
            For Each containingLine As LogicalLine In Me.LogicalLine().ContainingLines
                If containingLine.IsWithLine() Then
                    withPrefix = CType(containingLine, WithLine).Prefix()
                    Exit For
                End If

            Next containingLine
            Value = withPrefix & Value
        Catch ex As Exception
            HandleException(Project, ex)
        End Try
    End Sub

    Private Sub ResolveMyBaseIdentifier()
        Try
            Dim parentLine As AggregateLogicalLine = LogicalLine().Parent
            Do Until parentLine.IsClassLine()
                parentLine = parentLine.Parent
                If IsNothing(parentLine) Then Return
            Loop
        Catch ex As Exception
            HandleException(Project, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Counts commas at depth 1 plus the final closing parenthesis in the first group after the
    ''' name. Example: "f(a, g(b, c))" gives 2. Both "f()" and a name without parentheses give 0. If
    ''' the group never closes, the count of commas seen is returned.
    ''' </summary>
    Public Function NumberOfArguments() As Integer
        Dim i As Integer = 0
        Try
            Dim token As Token = NextLogicalToken
            If IsNothing(token) Then Return 0
            If Not token.IsLeftParenToken() Then Return 0
            Dim parenCount As Integer
            token = token.NextLogicalToken
            If IsNothing(token) Then Return 0
            If token.IsRightParenToken() Then Return 0
            parenCount = 1
            Do Until IsNothing(token)
                If token.IsLeftParenToken() Then
                    parenCount += 1
                End If
                If token.IsRightParenToken() Then
                    parenCount -= 1
                    If (parenCount = 0) Then
                        i += 1
                        Return i
                    End If
                End If
                If token.IsCommaToken() AndAlso (parenCount = 1) Then
                    i += 1
                End If
                token = token.NextLogicalToken()
            Loop
            Return i
        Catch ex As Exception
            HandleException(Project, ex)
            Return i
        End Try
    End Function

    ''' <summary>
    ''' In initializers of declarations outside routines, a reference to a variable is replaced by
    ''' that variable's converted initial value when it is non-empty; a failed cast falls through to
    ''' normal output. The name of a named argument ("x:=") outputs nothing. Reserved words get
    ''' TargetSpecialChar as a prefix, except for type names.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        If LogicalLine().IsVariableConstantDeclarationLine() AndAlso _
           LogicalLine().ContainingRoutineLine Is Nothing AndAlso _
           CType(LogicalLine(), VariableConstantDeclarationLine).IsTokenInInitialization(Me) Then
            Try
                Dim varNameToken As VariableNameToken = CType(Definition, VariableNameToken)
                Dim varDef As VariableDefinition = CType(varNameToken.Definition, VariableDefinition)
                Dim ConvInitialValue As String = varDef.InitialValueToTargetLanguage()
                If ConvInitialValue.Length > 0 Then Return ConvInitialValue
            Catch
            End Try
        End If

        If Not IsInAttribute Then
            Dim nextToken As Token = NextLogicalToken
            If Not IsNothing(nextToken) AndAlso nextToken.IsColonEqualsToken() Then
                'this is a named argument
                Return ""
            End If
        End If

        Dim result As String = MyBase.ToTargetLanguage()
        If Not IsTypeNameToken() Then
            If IsTargetLanguageReserveWord(result) Then
                result = TargetSpecialChar & result
            End If
        End If

        ' In a Set accessor with a custom parameter name, references to that parameter become
        ' "value". Example: "Set(v)" turns "v" into "value". A parameter already named Value is
        ' left as it is.
        Dim propertySetLine As PropertySetLine = Me.LogicalLine().ContainingPropertySetLine
        If Not IsNothing(propertySetLine) Then
            Dim propertyLine As PropertyLine = propertySetLine.ContainingPropertyLine
            If Not IsNothing(propertyLine) AndAlso propertyLine.ShouldConvertToTargetLanguage() Then
                Dim setValue As String
                If IsNothing(propertySetLine.VariableName) Then
                    setValue = "Value"
                Else
                    setValue = propertySetLine.VariableName.Value
                End If
                If result.ToUpper() = setValue.ToUpper AndAlso setValue.ToUpper() <> "VALUE" Then
                    Return "value"
                End If
            End If
        End If

        ' When the definition is an array, the following parentheses become array brackets.
        If Not IsNothing(Definition) AndAlso Definition.IsArray Then
            Dim nextToken As Token = NextLogicalToken
            If Not IsNothing(nextToken) AndAlso nextToken.IsLeftParenToken Then
                DirectCast(nextToken, LeftParenToken).ForArray = True
                DirectCast(nextToken, LeftParenToken).MatchingRightParenToken().ForArray = True
            End If
        End If

        ' A trailing "()" is dropped when parentheses follow, so "arr()" followed by "(0)" is not
        ' output with two pairs.
        If result.Length > 2 AndAlso Right(result, 2) = "()" AndAlso Not IsNothing(NextLogicalToken) AndAlso NextLogicalToken.IsLeftParenToken() Then

            result = Microsoft.VisualBasic.Left(result, result.Length - 2)

        End If

        If OutputRightParenAfterToken Then
            result &= ")"
        End If

        Return result
    End Function

    ''' <summary>
    ''' For "name(args)(index)", marks the second group as array brackets so the result of the call
    ''' is indexed. A first group beginning with Of is a generic argument list, so nothing is
    ''' changed.
    ''' </summary>
    Public Sub ChangeSecondParenthesisToBrackets()
        Dim token As Token = NextLogicalToken
        If IsNothing(token) Then Return
        If Not token.IsLeftParenToken() Then Return

        Dim tokenAfterFirstParen As Token = token.NextLogicalToken()
        If Not tokenAfterFirstParen Is Nothing AndAlso tokenAfterFirstParen.IsOfToken Then
            Return
        End If

        token = DirectCast(token, LeftParenToken).MatchingRightParenToken()
        If IsNothing(token) Then Return
        token = token.NextLogicalToken
        If IsNothing(token) Then Return
        If Not token.IsLeftParenToken() Then Return
        Dim parenToken As RightParenToken = DirectCast(token, LeftParenToken).MatchingRightParenToken()
        If IsNothing(parenToken) Then Return
        DirectCast(token, LeftParenToken).ForArray = True
        parenToken.ForArray = True

    End Sub

    ''' <summary>
    ''' Delegates to the definition and returns Nothing while unresolved; IsTypeWithDefaultProperty
    ''' below depends on this.
    ''' </summary>
    Public Overrides Function DefaultPropertyType() As IIdentifierDefinition
        If Not IsNothing(Definition) Then
            Return Definition.DefaultPropertyType()
        Else
            Return Nothing
        End If
    End Function

    Public Overrides Function IsTypeWithDefaultProperty() As Boolean
        If IsNothing(DefaultPropertyType()) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Resolves on demand when arguments were never parsed. Unresolved calls, and calls passing
    ''' arguments to a definition without parameters, are output as written. When more arguments are
    ''' passed than declared, each is converted in order. Otherwise declared parameters drive the
    ''' output, and missing ones become "Type.Missing" for external types or the declared default.
    ''' Example: "F(1)" against "F(a, Optional b = 3)" gives "1, 3".
    ''' </summary>
    Public Function CallingArgumentsToTargetLanguage() As String
        If IsNothing(CallingArguments) Then
            ResolveIdentifier()
            If IsNothing(CallingArguments) Then Return ""
        End If

        If Definition Is Nothing Then
            Return CallingArguments.ToTargetLanguage()
        End If

        If Definition.Arguments.ContentsCount() = 0 AndAlso CallingArguments.ContentsCount() > 0 Then
            Return CallingArguments.ToTargetLanguage()
        End If

        Dim i As Integer = 0
        Dim result As String = ""
        Dim callingArg As CallingArgumentTokenCollection
        If CallingArguments.ContentsCount() > Definition.Arguments.ContentsCount() Then
            For i = 0 To CallingArguments.ContentsCount() - 1
                If i > 0 Then
                    result &= ", "
                End If
                callingArg = DirectCast(CallingArguments(i), CallingArgumentTokenCollection)
                result &= callingArg.ToTargetLanguage()
            Next i
            Return result
        End If

        Dim hasNamedArguments As Boolean = CallingArguments.HasNamedArguments()

        i = 0
        result = ""
        Dim argDef As ArgumentDefinition
        For Each argDef In Definition.Arguments.Contents
            If i > 0 Then
                result &= ", "
            End If
            ' If any argument is named, every parameter is matched by name; otherwise arguments
            ' are matched by position.
            If hasNamedArguments Then
                callingArg = CallingArguments.ArgumentNamed(argDef.Name.Value())
            ElseIf i < CallingArguments.ContentsCount() Then
                callingArg = DirectCast(CallingArguments(i), CallingArgumentTokenCollection)
            Else
                callingArg = Nothing
            End If
            If IsNothing(callingArg) OrElse callingArg.ContentsCount() = 0 Then
                If argDef.IsExternalType() Then
                    result &= "Type.Missing"
                Else
                    result &= argDef.DefaultValue()
                End If
            Else
                result &= callingArg.ArgDefToTargetLanguage(argDef)
            End If

            i += 1

        Next argDef
        Return result

    End Function

    ''' <summary>
    ''' Resolves on demand, including qualification with imports, and falls back to Object when
    ''' there is no definition or no type.
    ''' </summary>
    Public Overrides Function SystemType() As System.Type
        If Definition Is Nothing Then
            ResolveIdentifier(True)
        End If
        If Definition Is Nothing Then
            Return GetType(Object)
        End If

        If Definition.Type Is Nothing Then
            Return GetType(Object)
        Else
            Return Definition.Type.SystemType()
        End If
    End Function


    ''' <summary>
    ''' For an array-returning call such as "GetArr(1)(0)", the group after the call's closing
    ''' parenthesis is marked as array brackets; each step stops quietly if a parenthesis is
    ''' missing.
    ''' </summary>
    Public Sub FixFunctionReturningArray()
        If Not IsNothing(Definition) Then
            If Definition.IsArray() Then
                Dim nextToken As Token = NextLogicalToken
                If Not IsNothing(nextToken) AndAlso nextToken.IsLeftParenToken Then
                    Dim rightParen As RightParenToken = DirectCast(nextToken, LeftParenToken).MatchingRightParenToken()
                    If Not IsNothing(rightParen) Then
                        nextToken = rightParen.NextLogicalToken()
                        If Not IsNothing(nextToken) AndAlso nextToken.IsLeftParenToken Then
                            Dim leftParen As LeftParenToken = DirectCast(nextToken, LeftParenToken)
                            leftParen.ForArray = True
                            rightParen = leftParen.MatchingRightParenToken()
                            If Not IsNothing(rightParen) Then
                                rightParen.ForArray = True
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turns the parentheses of a default-property access, such as "coll(0)", into indexer
    ''' brackets, using the same conditions as ReferencesDefaultProperty.
    ''' </summary>
    Public Sub FixDefaultPropertyReference()
        If ReferencesDefaultProperty() Then
            Dim nextToken As LeftParenToken = DirectCast(NextLogicalToken(), LeftParenToken)
            nextToken.ForArray = True
            nextToken.MatchingRightParenToken().ForArray = True
        End If

    End Sub

End Class
