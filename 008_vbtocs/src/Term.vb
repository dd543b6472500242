''' <summary>
''' Represents one dot-separated piece of an identifier reference, tied to the IdentifierToken it
''' came from and to its position in that token's term list, and renders it in the target language.
''' Resolution sets Definition, whose setter moves this term between the reference lists of the old
''' and new definitions, records each definition assigned and copies the definition's rename and
''' casing. CanAssignDefinition checks that record and the neighbouring terms to refuse unsuitable
''' candidates. ToTargetLanguage then turns the text, rename, definition and enclosing routine into
''' output such as a return variable, a keyword, a type name, a call with parentheses or a J#
''' getter. CopyForCache and CopyFromCache move resolution results between terms.
''' </summary>
Public NotInheritable Class Term
    Inherits VBConverterObject

    ''' <summary>
    ''' Trimmed source text of this term, read and written through g. Its casing may be replaced by
    ''' the definition's casing when Definition is set.
    ''' </summary>
    Private m_Term As String    ' Primary reference
    ''' <summary>
    ''' Replacement name. Empty means not renamed, which is what IsTermRenamed and ToTargetLanguage
    ''' test for.
    ''' </summary>
    Private m_TermRenamed As String
    Private m_Definition As IIdentifierDefinition
    ''' <summary>
    ''' Stays UNRESOLVED until set by resolution code. IsResolved tests only for that one value.
    ''' </summary>
    Private m_ResolutionType As ModResolutionTypes.ResolutionType
    Private m_Token As IdentifierToken
    Private m_IsNamespace As Boolean
    ''' <summary>
    ''' Zero-based position within Token.Terms. IsFirstTerm, IsLastTerm, PreviousTerm and NextTerm
    ''' all read it, so it has to match the real list position after terms are inserted or removed.
    ''' </summary>
    Private m_Index As Integer

    ''' <summary>
    ''' Every non-null definition assigned through the Definition setter, in order, including the
    ''' current one. The getter creates it on first use.
    ''' </summary>
    Private m_PreviousDefinitions As ArrayList

    ' Holds the identifier the term is in
    Private m_Identifier As String

    ''' <summary>
    ''' When set, ToTargetLanguage appends .Default to whatever text it produced.
    ''' </summary>
    Private _needsDefaultInstsanceAfter As Boolean
    Private _isManuallyAddedNamespace As Boolean
    ''' <summary>
    ''' A new term starts unresolved, not a namespace and with an empty rename, so IsResolved and
    ''' IsTermRenamed return False until resolution changes them.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.ResolutionType = vbtocs.ModResolutionTypes.ResolutionType.UNRESOLVED
        Me.IsNamespace = False
        Me.TermRenamed = ""
    End Sub
    Public Sub New(ByVal termString As String, _
        ByVal token As IdentifierToken, _
        ByVal index As Integer)

        Me.New()
        ' Trimming keeps stray spaces from a split identifier out of the keyword comparisons.
        ' termString must not be Nothing.
        Me.g = termString.Trim
        Me.Token = token
        Me.TermRenamed = ""
        Me.Index = index
    End Sub

    Public Property IsManuallyAddedNamespace() As Boolean
        Get
            Return _isManuallyAddedNamespace
        End Get
        Set(ByVal Value As Boolean)
            _isManuallyAddedNamespace = Value
        End Set
    End Property

    Public Property NeedsDefaultInstanceAfter() As Boolean
        Get
            Return Me._needsDefaultInstsanceAfter
        End Get
        Set(ByVal Value As Boolean)
            Me._needsDefaultInstsanceAfter = Value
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
    Public Property Index() As Integer
        Get
            Return Me.m_Index
        End Get

        Set(ByVal Value As Integer)
            Me.m_Index = Value
        End Set
    End Property
    Public Property PreviousDefinitions() As ArrayList
        Get
            ' Because the list is created on demand, callers never get Nothing here, even after
            ' the setter was given Nothing.
            If IsNothing(Me.m_PreviousDefinitions) Then
                Me.m_PreviousDefinitions = New ArrayList()
            End If
            Return m_PreviousDefinitions
        End Get
        Set(ByVal Value As ArrayList)
            Me.m_PreviousDefinitions = Value
        End Set
    End Property
    Public Property IsNamespace() As Boolean
        Get
            Return m_IsNamespace
        End Get
        Set(ByVal Value As Boolean)
            Me.m_IsNamespace = Value
        End Set
    End Property
    Public Property Token() As IdentifierToken
        Get
            Return m_Token
        End Get
        Set(ByVal Value As IdentifierToken)
            Me.m_Token = Value
        End Set
    End Property

    Public Property Definition() As IIdentifierDefinition
        Get
            Return m_Definition
        End Get
        Set(ByVal Value As IIdentifierDefinition)
            ' A Nothing value is ignored, so this setter cannot clear the current definition and
            ' the history stays unchanged.
            If IsNothing(Value) Then Exit Property

            ' The history is appended before the swap, so it already holds the definition being
            ' assigned. CanAssignDefinition later returns False for any candidate whose FullName
            ' matches an entry here.
            Me.PreviousDefinitions.Add(Value)

            Dim olddef As IIdentifierDefinition = Me.m_Definition
            Me.m_Definition = Value

            ' External definitions are skipped. For all others, the term is removed from the old
            ' definition's references and added to the new one's, so each reference list follows
            ' the current binding.
            If Not IsNothing(olddef) AndAlso Not olddef.IsExternalObject Then
                olddef.References.Contents.Remove(Me)
            End If

            If Not (Me.m_Definition.IsExternalObject) Then
                Me.m_Definition.References.Add(Me)
            End If

            Dim lastTerm As Term


            ' Takes any rename from the last term of the definition's own terms, so when a
            ' declaration Foo became Foo_Renamed, every reference bound to it emits Foo_Renamed
            ' too. This needs Value.Terms to be non-empty.
            lastTerm = Value.Terms.Last
            If lastTerm.IsTermRenamed Then Me.TermRenamed = lastTerm.TermRenamed


            ' Adopts the declaration's casing when the text differs only by case. For example,
            ' myValue bound to a definition whose term is MyValue becomes MyValue. The first such
            ' term found wins.
            For Each lastTerm In Value.Terms.Contents
                If lastTerm.g.ToUpper = Me.g.ToUpper AndAlso lastTerm.g <> Me.g Then
                    Me.g = lastTerm.g
                    Exit For
                End If
            Next
        End Set
    End Property

    Public Property ResolutionType() As ModResolutionTypes.ResolutionType
        Get
            Return m_ResolutionType
        End Get
        Set(ByVal Value As ModResolutionTypes.ResolutionType)
            Me.m_ResolutionType = Value
        End Set
    End Property
    Public Property g() As String
        Get
            Return m_Term
        End Get
        Set(ByVal Value As String)
            Me.m_Term = Value
        End Set
    End Property


    Public Property TermRenamed() As String
        Get
            Return m_TermRenamed
        End Get
        Set(ByVal Value As String)
            Me.m_TermRenamed = Value
        End Set
    End Property

    Public Sub RenameTerm()
        ' For example, Foo gets TermRenamed Foo_Renamed. ToTargetLanguage emits that in place of
        ' the text unless a routine definition later supplies its own target name.
        Me.TermRenamed = Me.g & "_Renamed"
    End Sub

    Public Function IsTermRenamed() As Boolean
        If Me.TermRenamed = "" Then Return False Else Return True
    End Function

    Public Function IsResolved() As Boolean
        If Me.ResolutionType = vbtocs.ModResolutionTypes.ResolutionType.UNRESOLVED Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Builds a tab-separated diagnostic line. It holds the token description and the term text,
    ''' then either the definition's description with the resolution type or a namespace or nothing
    ''' marker. It needs a Token.
    ''' </summary>
    Public Function Description() As String
        Dim def As String

        If IsNothing(Me.Definition) Then
            If Me.IsNamespace Then
                def = "(namespace)"
            Else
                def = "(nothing)"
            End If
        Else
            def = Me.Definition.Description & vbTab & Me.ResolutionType.ToString
        End If

        Return Me.Token.Description & _
            vbTab & Me.g & vbTab & def
    End Function

    ''' <summary>
    ''' Applies its rules in a fixed order. A same-named reference inside a function or property
    ''' getter that generates a return variable becomes returnValue. Otherwise a first term outside
    ''' enum member lines maps VB keywords and type names. Next, a rename replaces the text, and a
    ''' non-constructor routine definition supplies its target name. Methods not preceded by
    ''' AddressOf then get parentheses, and under J# properties and instance fields become getter
    ''' names.
    ''' </summary>
    Default Public Overloads ReadOnly Property ToTargetLanguage(ByVal IsFirstTerm As Boolean) As String
        Get
            ' A term with no text converts to an empty string, and this early return also skips
            ' the .Default suffix.
            If g Is Nothing Then Return ""
            ' Returns the term in the string that represents the language in which
            ' we are converting the program.
            ' keywords are changed
            ' names are _renamed (Me.TermRenamed outside of methods holds the new name)
            ' If this is VS.NET Function return type is returnValue

            Dim t As String
            t = ""

            Dim logical As LogicalLine

            Dim getLine As PropertyGetLine
            Dim routineLine As RoutineLineAbstract
            Dim propertyLine As PropertyLine

            ' Return-variable substitution needs the enclosing line. A term without a logical line
            ' goes straight to the keyword mapping at here2.
            If Not IsNothing(Me.LogicalLine()) Then
                routineLine = Me.LogicalLine.ContainingRoutineLine
                If Not IsNothing(routineLine) Then
                    ' The name is compared case-insensitively. The check calls the index-based
                    ' Me.IsFirstTerm rather than the IsFirstTerm argument, so only the leading
                    ' term of the token qualifies. For example, Total = 5 inside Function Total
                    ' turns Total into returnValue.
                    If routineLine.IsFunctionLine AndAlso _
                       CType(routineLine, FunctionLine).GenerateReturnVariable AndAlso _
                       CType(routineLine.Name, IdentifierToken).Value.ToUpper = Me.g.ToUpper AndAlso _
                       Me.IsFirstTerm Then


                        ' A last term that carries calling arguments, such as Total(3) inside
                        ' Function Total, is treated as a call, not the return variable. It jumps
                        ' past the substitution and keeps its name.
                        If Me.IsLastTerm AndAlso Me.Token.IsIdentifierReferenceToken Then
                            Dim irt As IdentifierReferenceToken
                            irt = CType(Me.Token, IdentifierReferenceToken)
                            ' If the last token references a method, and the method is
                            ' this function, then return the function's name.
                            If Not irt.CallingArguments Is Nothing AndAlso irt.CallingArguments.ContentsCount > 0 Then
                                GoTo here
                            End If
                        End If
                        t = "returnValue"
                        GoTo done
                    End If
                End If
here:

                ' The same substitution applies to a property getter that generates a return
                ' variable, keyed on the containing property's name. This branch does not test
                ' whether the term is first.
                getLine = Me.LogicalLine.ContainingPropertyGetLine
                If Not IsNothing(getLine) Then
                    If getLine.GenerateReturnVariable Then
                        propertyLine = getLine.ContainingPropertyLine
                        If Not IsNothing(propertyLine) Then
                            If CType(propertyLine.Name, IdentifierToken).Value.ToUpper = Me.g.ToUpper Then
                                If Me.IsLastTerm AndAlso Me.Token.IsIdentifierReferenceToken Then
                                    Dim irt As IdentifierReferenceToken
                                    irt = CType(Me.Token, IdentifierReferenceToken)
                                    ' If the last token references a method, and the method is
                                    ' this function, then return the function's name.
                                    If Not irt.CallingArguments Is Nothing AndAlso irt.CallingArguments.ContentsCount > 0 Then
                                        GoTo here2
                                    End If
                                End If
                                t = "returnValue"
                                GoTo done
                            End If
                        End If
                    End If
                End If
            End If
here2:


            logical = Me.LogicalLine


            Dim inEnumLine As Boolean

            inEnumLine = False
            ' On enum member lines, keyword mapping is turned off, so a member named Date or
            ' Integer keeps its own name.
            If Not logical Is Nothing Then inEnumLine = logical.IsEnumMemberLine

            Dim rnt As RoutineNameToken
            Dim t2 As Token
            Dim enumName As EnumNameToken

            ' Only a term the caller marks as first is mapped, so a later member called String or
            ' Long stays as written. For example, Integer becomes int for C# and System.Int32 for
            ' J#, while unlisted names pass through unchanged.
            If IsFirstTerm AndAlso Not inEnumLine Then
                Select Case Me.g.ToUpper
                    Case "ME"
                        t = TargetMeKeyword
                    Case "MYBASE"
                        t = TargetMyBaseKeyword
                    Case "MYCLASS"
                        t = TargetMyClassKeyword
                    Case "BYTE"
                        t = TargetByteType
                    Case "DATE"
                        t = "DateTime"
                    Case "DATETIME"
                        t = "DateTime"
                    Case "DECIMAL"
                        Select Case TargetLanguage
                            Case TargetLanguageType.CSharp
                                t = "decimal"
                            Case TargetLanguageType.JSharp
                                t = "System.Decimal"
                        End Select
                    Case "DOUBLE"
                        Select Case TargetLanguage
                            Case TargetLanguageType.CSharp
                                t = "double"
                            Case TargetLanguageType.JSharp
                                t = "System.Double"
                        End Select
                    Case "SINGLE"
                        Select Case TargetLanguage
                            Case TargetLanguageType.CSharp
                                t = "float"
                            Case TargetLanguageType.JSharp
                                t = "System.Single"
                        End Select
                    Case "INTEGER"
                        Select Case TargetLanguage
                            Case TargetLanguageType.CSharp
                                t = "int"
                            Case TargetLanguageType.JSharp
                                t = "System.Int32"
                        End Select
                    Case "INT64"
                        Select Case TargetLanguage
                            Case TargetLanguageType.CSharp
                                t = "long"
                            Case TargetLanguageType.JSharp
                                t = "System.Int64"
                        End Select
                    Case "INT32"
                        Select Case TargetLanguage
                            Case TargetLanguageType.CSharp
                                t = "int"
                            Case TargetLanguageType.JSharp
                                t = "System.Int32"
                        End Select
                    Case "INT16"
                        Select Case TargetLanguage
                            Case TargetLanguageType.CSharp
                                t = "short"
                            Case TargetLanguageType.JSharp
                                t = "System.Int16"
                        End Select
                    Case "CHAR"
                        Select Case TargetLanguage
                            Case TargetLanguageType.CSharp
                                t = "char"
                            Case TargetLanguageType.JSharp
                                t = "System.Char"
                        End Select
                    Case "LONG"
                        Select Case TargetLanguage
                            Case TargetLanguageType.CSharp
                                t = "long"
                            Case TargetLanguageType.JSharp
                                t = "System.Int64"
                        End Select
                    Case "OBJECT"
                        t = TargetObjectClass
                    Case "STRING"
                        t = TargetStringType
                    Case "BOOLEAN"
                        t = TargetBooleanType
                    Case "FALSE"
                        t = "false"
                    Case "TRUE"
                        t = "true"
                    Case Else
                        t = Me.g
                End Select
            Else
                t = Me.g
            End If

            ' A rename overrides the keyword mapping. A renamed Foo yields Foo_Renamed whatever
            ' the first-term rule produced.
            If Me.TermRenamed <> "" Then
                t = Me.TermRenamed
            End If

            ' If we are referencing generate methods, and their name has been changed,
            ' then make sure to call that name
            If Not Me.Definition Is Nothing AndAlso Me.Definition.IsRoutineNameToken Then
                rnt = CType(Me.Definition, RoutineNameToken)
                routineLine = rnt.LogicalLine
                ' A routine definition takes its name from the declaring line, which overrides
                ' both the keyword mapping and the rename. Constructors keep the text produced
                ' above.
                If Not routineLine.IsConstructorLine Then
                    t = routineLine.NameToTargetLanguage
                End If
            End If

            If Not Me.Definition Is Nothing Then
                ' A method reference right after AddressOf stays bare. Any other reference to a
                ' method gets empty parentheses, so a parameterless Refresh becomes Refresh().
                t2 = Me.Token.PrevLogicalToken
                If Not IsNothing(t2) AndAlso t2.IsAddressOfToken Then
                    ' do nothing
                ElseIf Me.Definition.IsMethod Then
                    t = t & "()"
                End If
            End If

            ' Under J#, a property reference whose type is not an enum becomes get_ plus the name
            ' with its first letter raised, plus parentheses. For example, count becomes
            ' get_Count(). The Like test stops text that already starts with get_ from being
            ' prefixed again.
            If TargetLanguage = TargetLanguageType.JSharp AndAlso Not Me.Definition Is Nothing AndAlso Not t Like "get_*" Then
                If Me.Definition.IsProperty Then
                    Try
                        ' The cast chain succeeds only when the property's type resolves to an
                        ' enum. Any failed cast, or a Nothing type, raises the exception that
                        ' selects the getter form, and a successful cast falls through unchanged.
                        enumName = CType(CType(Me.Definition.Type, TypeNameToken).Definition, EnumNameToken)
                    Catch ex As Exception
                        ' We are assuming for JSharp that every property
                        ' call is translated into a get_PROPERTY or
                        ' set_PROPERTY call, except for properties of
                        ' enum member name types.  This may need to be
                        ' better tested as we encounter other cases.
                        t = t.Substring(0, 1).ToUpper & t.Substring(1, t.Length - 1)
                        t = "get_" & t & "()"
                        GoTo done
                    End Try
                End If
                ' Under J#, a non-shared field gets the get_ prefix without parentheses, so total
                ' becomes get_Total. Shared fields keep their name.
                If Me.Definition.IsField And Not Me.Definition.IsShared Then
                    ' We don't need this yet for c# since fields are
                    ' not converted to properties.  We'll need to convert
                    ' this same code, then wrap it in a check for C# when
                    ' we need it.
                    t = t.Substring(0, 1).ToUpper & t.Substring(1, t.Length - 1)
                    t = "get_" & t
                End If
            End If
done:
            ' Every path except the early empty return reaches this point, including the
            ' returnValue and getter jumps. A flagged Form1 becomes Form1.Default.
            If Me.NeedsDefaultInstanceAfter Then t = t & ".Default"
            Return t
        End Get
    End Property

    Public Function IsLastTerm() As Boolean
        ' Compares Index with the owning token's term count, so in a.b.c only the term at index 2
        ' is last.
        If Me.Index = Me.Token.Terms.ContentsCount - 1 Then Return True Else Return False
    End Function
    Public Function IsFirstTerm() As Boolean
        If Me.Index = 0 Then Return True Else Return False
    End Function
    Public Function ReferencesDefaultProperty() As Boolean
        If IsNothing(Me.Definition) Then Return False
        If Me.Definition.IsDefaultProperty Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Returns False for Nothing, and refuses an enum referenced with call arguments. A type
    ''' definition must be reached as a type reference or after a type or namespace term. A non-type
    ''' definition must not be reached as a type reference, and a FullName already in
    ''' PreviousDefinitions is refused.
    ''' </summary>
    Public Function CanAssignDefinition(ByVal d As IIdentifierDefinition) As Boolean
        Dim result As Boolean = False

        If IsNothing(d) Then Return False

        Dim irt As IdentifierReferenceToken
        Dim t As Token = Me.Token

        If t.IsIdentifierReferenceToken Then
            irt = CType(t, IdentifierReferenceToken)
            If d.IsTypeDefinition Then
                ' if the definition is a type definition (class, enum, etc.)
                ' then it really must be a type reference
                Try
                    ' The cast succeeds only for enum definitions. Any other type definition
                    ' throws here, and the empty Catch moves on to the general type check.
                    Dim e As EnumNameToken
                    e = CType(d, EnumNameToken)
                    ' Enum names get special treatment.  Sometimes are assumed
                    ' to reference a class name in expressions where they are
                    ' only enum names.
                    If irt.CallingArgumentsCount > 0 Then
                        Return False
                    Else
                        GoTo out
                    End If
                Catch
                End Try

                ' A type definition outside a type-reference context is still accepted when this
                ' is the first term, or when the previous term is a namespace or resolved to a
                ' type. This lets the second term of Outer.Inner bind to a nested type.
                If Not irt.IsTypeReference Then
                    If Not Me.IsFirstTerm AndAlso _
                        (IsNothing(Me.PreviousTerm.Definition) OrElse _
                        Not Me.PreviousTerm.Definition.IsTypeDefinition) AndAlso _
                        Not Me.PreviousTerm.IsNamespace Then

                        Return False
                    End If
                End If
            Else
                ' A non-type definition cannot satisfy a token that is marked as a type reference.
                If irt.IsTypeReference Then
                    Return False
                End If
            End If
        End If

out:

        Dim di As IIdentifierDefinition
        ' The comparison uses FullName rather than object identity, so a different object for a
        ' declaration already held is refused as well. Resolution therefore cannot return to an
        ' earlier binding of this term.
        For Each di In Me.PreviousDefinitions
            If di.FullName = d.FullName Then
                Return False
            End If
        Next

        Return True
    End Function

    Public Function IsMyClassTerm() As Boolean
        If Me.g.ToUpper = "MYCLASS" Then Return True Else Return False
    End Function
    Public Function PreviousTerm() As Term

        ' Index 0 has no predecessor. Any other term reads its neighbour from the owning token's
        ' list.
        If Me.Index = 0 Then Return Nothing Else Return CType(Me.Token.Terms.Item(Me.Index - 1), Term)
    End Function
    Public Function NextTerm() As Term
        If Me.Index = Me.Token.Terms.ContentsCount - 1 Then Return Nothing Else Return CType(Me.Token.Terms.Item(Me.Index + 1), Term)
    End Function

    Public Function LogicalLine() As LogicalLine
        Return Me.Token.LogicalLine
    End Function

    ''' <summary>
    ''' Only the last term of an identifier reference carries the call's arguments, so in
    ''' obj.Method(1, 2) only Method returns them. Other terms, other token kinds and any exception
    ''' all yield Nothing.
    ''' </summary>
    Public Function CallingArguments() As ArgumentCollection
        Try
            If Not Me.IsLastTerm Then Return Nothing
            If Not Me.Token.IsIdentifierReferenceToken Then Return Nothing
            Dim irt As IdentifierReferenceToken
            irt = CType(Me.Token, IdentifierReferenceToken)
            Return irt.CallingArguments
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Zero stands for no arguments, no argument list and any failure alike.
    ''' </summary>
    Public Function CallingArgumentCount() As Integer
        Try
            Dim args As ArgumentCollection
            args = Me.CallingArguments
            If IsNothing(args) Then Return 0
            Return args.ContentsCount

        Catch ex As Exception
            Return 0
        End Try
    End Function



    ''' <summary>
    ''' Assigns m_Definition directly to bypass the Definition setter, so the snapshot is not added
    ''' to the definition's references or history. Index and PreviousDefinitions are not copied.
    ''' </summary>
    Public Function CopyForCache() As Term
        Dim t As Term
        t = New Term
        t.m_Definition = Me.Definition
        t.g = Me.g
        t.ResolutionType = Me.ResolutionType
        t.TermRenamed = Me.TermRenamed
        t.IsNamespace = Me.IsNamespace
        t.Identifier = Me.Identifier
        t.Token = Me.Token
        Return t
    End Function

    ''' <summary>
    ''' Goes through the Definition setter, so this term joins the definition's references and
    ''' history. The setter may take the definition's rename and casing before the cached text and
    ''' rename overwrite them. Token and Index of this term are kept.
    ''' </summary>
    Public Sub CopyFromCache(ByVal t As Term)
        Me.Definition = t.Definition
        Me.g = t.g
        Me.ResolutionType = t.ResolutionType
        Me.TermRenamed = t.TermRenamed
        Me.IsNamespace = t.IsNamespace
        Me.Identifier = t.Identifier
    End Sub

    Public Function PopulateFromNamespaceCache(ByVal identifier As String) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' True when the term is bound to a class declared on a Windows-form class line and its text
    ''' matches the class name case-insensitively. Any exception is passed to HandleException and
    ''' answered with False.
    ''' </summary>
    Public Function IsFormName() As Boolean
        Try
            Dim c As IIdentifierDefinition
            Dim cn As ClassNameToken

            c = Me.Definition
            If c Is Nothing Then Return False
            If Not c.IsClassNameToken Then Return False
            cn = CType(c, ClassNameToken)
            If cn.LogicalLine().IsClassLine Then
                Dim cl As ClassLine
                cl = CType(cn.LogicalLine, ClassLine)
                If cl.IsWindowsForm AndAlso Me.g.ToUpper = CType(cn, IdentifierToken).Value.ToUpper Then Return True
            End If
            Return False
        Catch ex As Exception
            HandleException(Project(), ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing when the term has no token, as after the parameterless constructor.
    ''' </summary>
    Public Function Project() As VBProjectFile
        Dim t As Token
        t = Me.Token
        If t Is Nothing Then Return Nothing
        Return t.Project
    End Function
    ''' <summary>
    ''' A term with no definition counts as not shared.
    ''' </summary>
    Public Function IsShared() As Boolean
        Dim di As IIdentifierDefinition = Me.Definition
        If di Is Nothing Then Return False
        Return di.IsShared

    End Function
End Class
