''' <summary>
''' One dot-separated part of an identifier token, with its resolved definition, rename and casing.
''' </summary>
Public NotInheritable Class Term
    Inherits VBConverterObject
    Public Sub New()
        Me.ResolutionType = ModResolutionTypes.ResolutionType.UNRESOLVED
        Me.IsNamespace = False
        TermRenamed = ""
    End Sub
    Public Sub New(ByVal termString As String, ByVal token As IdentifierToken, ByVal index As Integer)
        Me.New()
        ' The text is stored trimmed.
        Text = termString.Trim()
        Me.Token = token
        TermRenamed = ""
        Me.Index = index
    End Sub

#Region "Attributes"

    Private m_Term As String
    Private m_TermRenamed As String
    Private m_Definition As IIdentifierDefinition
    Private m_ResolutionType As ModResolutionTypes.ResolutionType
    Private m_Token As IdentifierToken
    Private m_IsNamespace As Boolean
    Private m_Index As Integer
    Private m_PreviousDefinitions As ArrayList
    Private m_Identifier As String
    Private _needsDefaultInstsanceAfter As Boolean
    Private _isManuallyAddedNamespace As Boolean


#End Region
#Region "Properties"
    Public Property IsManuallyAddedNamespace() As Boolean
        Get
            Return _isManuallyAddedNamespace
        End Get
        Set(ByVal Value As Boolean)
            _isManuallyAddedNamespace = Value
        End Set
    End Property
    ''' <summary>
    ''' Whether, when transilating this term, you need to add ".Default" to the end of the translation.
    ''' (Only set to true in "ApplyClassDefaultInstanceRenamings" in ProjectFileCollection, and only applicable for form classes
    '''  textboxes, labels, etc.)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NeedsDefaultInstanceAfter() As Boolean
        Get
            Return _needsDefaultInstsanceAfter
        End Get
        Set(ByVal Value As Boolean)
            _needsDefaultInstsanceAfter = Value
        End Set
    End Property

    ''' <summary>
    ''' Identifier corresponding to the *name* of the definition we are looking up (Handles:)
    ''' (Blank if not used)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Identifier() As String
        Get
            Return m_Identifier
        End Get
        Set(ByVal Value As String)
            m_Identifier = Value
        End Set
    End Property

    ''' <summary>
    ''' Which term # this term is within its containing identifier reference token
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Index() As Integer
        Get
            Return m_Index
        End Get
        Set(ByVal Value As Integer)
            m_Index = Value
        End Set
    End Property

    ''' <summary>
    ''' All the previous definitions that have been assigned to this term
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PreviousDefinitions() As ArrayList
        Get
            ' Created on first read, so callers never get Nothing.
            If IsNothing(m_PreviousDefinitions) Then
                m_PreviousDefinitions = New ArrayList
            End If
            Return m_PreviousDefinitions
        End Get
        Set(ByVal Value As ArrayList)
            m_PreviousDefinitions = Value
        End Set
    End Property

    Public Property IsNamespace() As Boolean
        Get
            Return m_IsNamespace
        End Get
        Set(ByVal Value As Boolean)
            m_IsNamespace = Value
        End Set
    End Property

    ''' <summary>
    ''' The identifier token of which this term is a component
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Token() As IdentifierToken
        Get
            Return m_Token
        End Get
        Set(ByVal Value As IdentifierToken)
            m_Token = Value
        End Set
    End Property

    ''' <summary>
    ''' The definition to which this term refers
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Definition() As IIdentifierDefinition
        Get
            Return m_Definition
        End Get
        Set(ByVal Value As IIdentifierDefinition)
            ' Nothing is ignored: the current definition stays and nothing is recorded.
            If IsNothing(Value) Then
                'hey, we only want to keep the definitions that do something!
                Exit Property
            End If
            ' Every assigned definition is recorded, repeats included. CanAssignDefinition refuses
            ' any definition whose FullName is already in this list.
            Me.PreviousDefinitions.Add(Value)
            Dim oldDefinition As IIdentifierDefinition = m_Definition
            m_Definition = Value
            If Not IsNothing(oldDefinition) Then
                If Not oldDefinition.IsExternalObject() Then
                    oldDefinition.References.Contents.Remove(oldDefinition)
                End If
            End If
            ' External objects keep no reference list.
            If Not m_Definition.IsExternalObject() Then
                m_Definition.References.Add(Me)
            End If
            'If the last term in the definition was renamed, then rename this term as well
            Dim lastTerm As Term = CType(Value.Terms.Last, Term)
            If lastTerm.IsTermRenamed Then
                TermRenamed = lastTerm.TermRenamed
            End If
            'Use the same capitalization for the term as the matching term of the definition
            For Each definitionTerm As Term In value.Terms.Contents
                If definitionTerm.Text.ToUpper = Text.ToUpper AndAlso definitionTerm.Text <> Text Then
                    Text = definitionTerm.Text
                    Exit For
                End If
            Next
        End Set
    End Property


    ''' <summary>
    ''' The type of rule by which this term's definiton was discovered
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ResolutionType() As ModResolutionTypes.ResolutionType
        Get
            Return m_ResolutionType
        End Get
        Set(ByVal Value As ModResolutionTypes.ResolutionType)
            m_ResolutionType = Value
        End Set
    End Property

    ''' <summary>
    ''' The original term text
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Text() As String
        Get
            Return m_Term
        End Get
        Set(ByVal Value As String)
            m_Term = Value
        End Set
    End Property

    ''' <summary>
    ''' The new name of this term
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TermRenamed() As String
        Get
            Return m_TermRenamed
        End Get
        Set(ByVal Value As String)
            m_TermRenamed = Value
        End Set
    End Property

    ''' <summary>
    ''' Renames the term by adding _Renamed to the end of its name
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RenameTerm()
        ' For example, "Count" becomes "Count_Renamed".
        TermRenamed = Text & "_Renamed"
    End Sub
#End Region

#Region "Methods"
    Public Function IsTermRenamed() As Boolean
        If TermRenamed = "" Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Function IsResolved() As Boolean
        If ResolutionType = ModResolutionTypes.ResolutionType.UNRESOLVED Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Function Description() As String
        Dim strDefinition As String
        If IsNothing(Definition) Then
            If IsNamespace Then
                strDefinition = "(namespace)"
            Else
                strDefinition = "(nothing)"
            End If
        Else
            strDefinition = Definition.Description & vbTab & ResolutionType.ToString
        End If
        Return Token.Description() & vbTab & Text & vbTab & strDefinition
    End Function

    ''' <summary>
    ''' Steps run in a fixed order: the return-value substitution, then keywords, the rename, the
    ''' routine name, "()", J# accessor wrapping, and finally ".Default". The return-value and
    ''' AddressOf paths jump past the later steps and only get ".Default".
    ''' </summary>
    Default Public ReadOnly Property ToTargetLanguage(ByVal IsFirstTerm As Boolean) As String
        Get
            If Text Is Nothing Then Return ""
            Dim strTerm As String
            strTerm = ""
            If Not IsNothing(LogicalLine) Then
                Dim r As RoutineLineAbstract = Me.LogicalLine.ContainingRoutineLine
                If Not IsNothing(r) Then
                    If r.IsFunctionLine Then
                        If DirectCast(r, FunctionLine).GenerateReturnVariable Then
                            If CType(r.Name, IdentifierToken).Value.ToUpper = Text.ToUpper Then
                                ' Only the first term, by Index, that matches the function name
                                ' becomes "returnValue". When it is also the last term and has
                                ' calling arguments it is a call and keeps the name. So inside
                                ' Fact, "Fact = 1" becomes "returnValue = 1" but "Fact(n - 1)"
                                ' stays.
                                If Me.IsFirstTerm Then
                                    'sopmewhere within the function, the term is equal to the name of the routine
                                    If Me.IsLastTerm AndAlso _
                                       Me.Token.IsIdentifierReferenceToken AndAlso _
                                       DirectCast(Me.Token, IdentifierReferenceToken).CallingArguments IsNot Nothing AndAlso _
                                       DirectCast(Me.Token, IdentifierReferenceToken).CallingArguments.ContentsCount > 0 Then
                                    Else
                                        strTerm = "returnValue"
                                        GoTo AddDefault
                                    End If
                                End If
                            Else
                            End If
                        Else
                        End If
                    Else
                    End If
                End If
                ' Inside a property getter the term need not be the first one to become
                ' "returnValue". The same exception applies to a last term with calling arguments.
                Dim p As PropertyGetLine = LogicalLine.ContainingPropertyGetLine()
                If Not p Is Nothing AndAlso _
                   p.GenerateReturnVariable Then
                    Dim q As PropertyLine = p.ContainingPropertyLine
                    If Not q Is Nothing AndAlso CType(q.Name, IdentifierToken).Value.ToUpper = Text.ToUpper Then
                        If Me.IsLastTerm AndAlso _
                           Me.Token.IsIdentifierReferenceToken AndAlso _
                           DirectCast(Me.Token, IdentifierReferenceToken).CallingArguments IsNot Nothing AndAlso _
                           DirectCast(Me.Token, IdentifierReferenceToken).CallingArguments.ContentsCount > 0 Then
                        Else
                            strTerm = "returnValue"
                            GoTo AddDefault
                        End If
                    End If
                Else
                End If
            End If
            Dim bIsEnumMemberLine As Boolean = False
            If Not LogicalLine() Is Nothing Then bIsEnumMemberLine = LogicalLine.IsEnumMemberLine
            ' Here the caller's IsFirstTerm argument decides, not the Index-based Me.IsFirstTerm
            ' used above. The keyword table is skipped on enum member lines, so a member named
            ' like a keyword keeps its name.
            If IsFirstTerm AndAlso Not bIsEnumMemberLine Then
                'Specially trap for terms that correspond to keywords...
                'If it's the first term on a line and corresponds to a keyword, translate it into its corresponding keyword
                'Otherwise, leave it alone.
                Select Case Text.ToUpper
                    Case "ME" : strTerm = TargetMeKeyword
                    Case "MYBASE" : strTerm = TargetMyBaseKeyword
                    Case "MYCLASS" : strTerm = TargetMyClassKeyword
                    Case "BYTE" : strTerm = TargetByteType
                    Case "DATE" : strTerm = "DateTime"
                    Case "DATETIME" : strTerm = "DateTime"
                    Case "DECIMAL" : strTerm = "decimal"
                    Case "DOUBLE" : strTerm = "double"
                    Case "SINGLE" : strTerm = "float"
                    Case "INTEGER" : strTerm = "int"
                    Case "INT64" : strTerm = "long"
                    Case "INT32" : strTerm = "int"
                    Case "INT16" : strTerm = "short"
                    Case "CHAR" : strTerm = "char"
                    Case "LONG" : strTerm = "long"
                    Case "OBJECT" : strTerm = TargetObjectClass
                    Case "STRING" : strTerm = TargetStringType
                    Case "BOOLEAN" : strTerm = TargetBooleanType
                    Case "FALSE" : strTerm = "false"
                    Case "TRUE" : strTerm = "true"
                    Case Else : strTerm = Text
                End Select
            Else
                strTerm = Text
            End If

            ' A rename wins over the keyword translation.
            If TermRenamed <> "" Then strTerm = TermRenamed
            If Not Definition Is Nothing Then
                If Definition.IsRoutineNameToken() Then
                    Dim rnt As RoutineNameToken = CType(Definition, RoutineNameToken)
                    Dim rl As RoutineLineAbstract = CType(rnt.LogicalLine, RoutineLineAbstract)
                    ' For other routines the routine line's own target name replaces the term,
                    ' overriding any rename.
                    If Not rl.IsConstructorLine Then
                        'Constructor lines are special; you can't rename them to name()
                        strTerm = rl.NameToTargetLanguage
                    End If
                End If
            End If

            If Not Definition Is Nothing Then
                Dim t2 As Token = Me.Token.PrevLogicalToken
                ' After AddressOf the term names a delegate target, so it gets no "()" and no J#
                ' wrapping.
                If Not IsNothing(t2) AndAlso t2.IsAddressOfToken() Then
                    'This term was preceded by "addressof", which indicates that it is a 
                    'function: don't add in braces
                    GoTo AddDefault
                Else
                    If Definition.IsMethod() Then
                        strTerm = strTerm & "()"
                    End If
                End If
            End If

            If TargetLanguage = TargetLanguageType.JSharp AndAlso _
               Not Definition Is Nothing AndAlso _
               Not strTerm Like "get_*" Then
                If Definition.IsProperty() Then
                    'if this term is a property (and a get_() reference hasn't already been applied to it)...
                    Try
                        ' This cast succeeds only when the property's type resolves to an enum,
                        ' and such properties are left as they are. Any failure, including a type
                        ' that is not a TypeNameToken, falls into the wrapping below. For example,
                        ' "count" becomes "get_Count()".
                        Dim e As EnumNameToken = CType(CType(Definition.Type, TypeNameToken).Definition, EnumNameToken)
                        'There's no way to do anything if this is an enum value
                    Catch ex As Exception
                        'wrap this property in get_() {as per JSharp property reference convention}
                        strTerm = strTerm.Substring(0, 1).ToUpper & strTerm.Substring(1, strTerm.Length - 1)
                        strTerm = "get_" & strTerm & "()"
                        GoTo AddDefault
                    End Try
                End If
                ' A non-shared J# field gets the get_ prefix without parentheses. For example,
                ' "total" becomes "get_Total".
                If Definition.IsField() And Not (Definition.IsShared) Then
                    strTerm = strTerm.Substring(0, 1).ToUpper & strTerm.Substring(1, strTerm.Length - 1)
                    strTerm = "get_" & strTerm
                End If
            End If
AddDefault:
            If NeedsDefaultInstanceAfter Then    'Set in Form Class Renamings
                strTerm = strTerm & ".Default"
            End If
            Return strTerm
        End Get
    End Property

    Public Function IsLastTerm() As Boolean
        ' Index is zero-based.
        Return Me.Index = Me.Token.Terms.ContentsCount - 1
    End Function

    Public Function IsFirstTerm() As Boolean
        Return Me.Index = 0
    End Function

    Public Function ReferencesDefaultProperty() As Boolean
        If IsNothing(Definition) Then
            Return False
        End If
        If Definition.IsDefaultProperty() Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns False for Nothing, for definitions already held before (compared by FullName), and
    ''' for definitions that do not fit the position of this term in a reference token.
    ''' </summary>
    Public Function CanAssignDefinition(ByVal d As IIdentifierDefinition) As Boolean
        Dim bCanAssign As Boolean = False
        'only assign the example to the new one if assigning the old one won't mess anything up
        If IsNothing(d) Then Return False
        Dim t As Token = Me.Token
        If t.IsIdentifierReferenceToken() Then
            Dim ir_token As IdentifierReferenceToken = CType(t, IdentifierReferenceToken)
            If d.IsTypeDefinition Then
                Try
                    ' The cast doubles as an enum test. An enum definition is refused when the
                    ' token has calling arguments, and non-enum types go to the Catch.
                    Dim enumDefn As EnumNameToken = CType(d, EnumNameToken)
                    If ir_token.CallingArgumentsCount() > 0 Then
                        Return False
                    End If
                Catch ex As Exception
                    If ir_token.IsTypeReference() Then
                        'type references (If x = TypeOf Control() Then ...) never refer to enum values, only classes/enums
                    ElseIf IsFirstTerm() Then
                        'first classes can be both enums or class definitions
                    ElseIf Not IsNothing(Me.PreviousTerm.Definition) AndAlso _
                        Me.PreviousTerm.Definition.IsTypeDefinition Then
                        'Enum.enumMember can also refer to enums
                    ElseIf Me.PreviousTerm.IsNamespace Then
                        'namespace.typedefinition can also refer to namespaces
                    Else
                        Return False
                    End If
                End Try
            ElseIf ir_token.IsTypeReference() Then
                'If the new definition is a minor definition and this is a type reference, then do not assign
                Return False
            End If
        End If
        For Each p As IIdentifierDefinition In Me.PreviousDefinitions
            ' Matching is by FullName, so a distinct object with the same full name is refused
            ' too.
            If p.FullName() = d.FullName() Then
                'Make sure that the term hasn't ever been assigned this definition in the past
                'Apparently, the term WAS assigned the definition in the past
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Returns True if term references MyClass, False otherwise
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsMyClassTerm() As Boolean
        ' The match ignores case.
        If Text.ToUpper = "MYCLASS" Then Return True
        Return False
    End Function


    ''' <summary>
    ''' Finds the previous term in the containing identifier reference token
    ''' Returns Nothing if it is the first term
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function PreviousTerm() As Term
        If Me.Index = 0 Then Return Nothing
        Return CType(Me.Token.Terms.Index(Me.Index - 1), Term)
    End Function

    ''' <summary>
    ''' Finds the next term in the containing identifier reference token
    ''' Returns Nothing if it is the last term
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function NextTerm() As Term
        If Me.Index = Me.Token.Terms.ContentsCount - 1 Then Return Nothing
        Return CType(Me.Token.Terms.Index(Me.Index + 1), Term)
    End Function

    ''' <summary>
    ''' Returns the logical line from a given term
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LogicalLine() As LogicalLine
        Return Token.LogicalLine
    End Function

    ''' <summary>
    ''' If this term is the last term for a given token, then returns the collection of calling arguments
    ''' (I know, it should be in the token, but that's a massive change)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CallingArguments() As ArgumentCollection
        ' Any exception, for example with no token, yields Nothing rather than failing.
        Try
            If Not IsLastTerm() Then Return Nothing
            If Not Token.IsIdentifierReferenceToken() Then Return Nothing
            Dim irToken As IdentifierReferenceToken = CType(Token, IdentifierReferenceToken)
            Return irToken.CallingArguments
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function CallingArgumentCount() As Integer
        Try
            Dim a As ArgumentCollection = CallingArguments()
            If IsNothing(a) Then Return 0
            Return a.ContentsCount
        Catch ex As Exception
            Return 0
        End Try
    End Function


    ''' <summary>
    ''' Setting m_Definition directly skips the Definition setter: no reference is registered, no
    ''' rename or casing is taken over, and PreviousDefinitions stays empty. Index,
    ''' NeedsDefaultInstanceAfter and IsManuallyAddedNamespace are not copied.
    ''' </summary>
    Public Function CopyForCache() As Term
        Dim t As Term
        t = New Term()
        t.m_Definition = Definition
        t.Text = Text
        t.ResolutionType = ResolutionType
        t.TermRenamed = TermRenamed
        t.IsNamespace = IsNamespace
        t.Identifier = Identifier
        t.Token = Token
        Return t
    End Function
    Public Sub CopyFromCache(ByVal t As Term)
        ' This goes through the setter, which records the definition, registers the reference, and
        ' may change Text and TermRenamed. The next lines then overwrite those with the cached
        ' values, so the cache wins. A cached Nothing definition leaves the current one in place.
        ' Token is not copied.
        Me.Definition = t.Definition
        Text = t.Text
        ResolutionType = t.ResolutionType
        TermRenamed = t.TermRenamed
        IsNamespace = t.IsNamespace
        Identifier = t.Identifier
    End Sub

    Public Function PopulateFromNamespaceCache(ByVal identifier As String) As Boolean
        'Namespace cache lines are by this point still not resolved, so do nothing
        Return False
    End Function

    Public Function IsFormName() As Boolean
        Try
            Dim c As ClassNameToken
            Dim d As IIdentifierDefinition = Definition
            If d Is Nothing Then Return False
            If Not d.IsClassNameToken() Then Return False
            c = CType(d, ClassNameToken)
            If c.LogicalLine.IsClassLine() Then
                Dim cl As ClassLine = CType(c.LogicalLine, ClassLine)
                ' A form class counts only when the term's text equals the class name, ignoring
                ' case.
                If cl.IsWindowsForm AndAlso _
                    Me.Text.ToUpper = c.Value.ToUpper Then
                    'Just because it references the same class doesn't mean that it is a reference to the
                    'class as defined. It might not be.
                    'However, if we are in the class, and it references the same class, and it is a Windows Form,
                    ' then we are 99% sure it is the same thing.
                    Return True
                End If
            End If
            Return False
        Catch ex As Exception
            HandleException(Project, ex)
            Return False
        End Try
    End Function

    Public Function Project() As VBProjectFile
        Dim t As Token
        t = Me.Token()
        If IsNothing(t) Then
            Return Nothing
        End If
        Return t.Project
    End Function

    Public Function IsShared() As Boolean
        Dim i = Definition
        If IsNothing(i) Then Return False
        Return i.IsShared
    End Function

#End Region
End Class
