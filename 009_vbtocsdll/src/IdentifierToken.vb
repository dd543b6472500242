' Base behaviour for tokens that are, or may be, identifiers, implementing the
' identifier-definition interface used during name resolution. Assigning Value through the
' overridden property splits the text into a TermCollection, which Name, FirstTerm, LastTerm,
' IsQualifiedName, IsWithMemberToken and TermsNamed then read. Qualified and module names are
' built from the token's logical line and the lines that contain it. ResolveTerm works outward
' through those containers, trying each one's declared identifiers, its own name, its arguments
' and, for classes, the superclass chain. Many interface members return fixed defaults for
' subclasses to override.
Imports System.Reflection

Public MustInherit Class IdentifierToken

    'Represents any Token that is (or might be) an Identifier

    Inherits ValueToken

    Implements IIdentifierDefinition

    ''' <summary>
    ''' Split form of the identifier text, rebuilt on every assignment through the Value property.
    ''' </summary>
    Private m_Terms As TermCollection
    ''' <summary>
    ''' Terms that refer to this identifier; the getter creates an empty collection on first use.
    ''' </summary>
    Private m_References As TermCollection

    ''' <summary>
    ''' Reflection member linked to this identifier, stored only through the MemberInfo property.
    ''' </summary>
    Private m_MemberInfo As System.Reflection.MemberInfo

    Sub New()

        MyBase.New()

    End Sub

    Sub New(ByVal t As Token)

        MyBase.New(t)

        ' Going through the overridden Value property also builds Terms from the copied text.
        Value = t.Value

    End Sub

    Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal isInAttribute As Boolean)

        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute)

    End Sub

    Public Sub New(ByVal s As String)

        MyBase.New(s)

    End Sub

    Public Overridable ReadOnly Property Arguments() As ArgumentDefinitionCollection Implements IIdentifierDefinition.Arguments
        Get
            ' Only a named aggregate line carries arguments; for any other line a new empty
            ' collection is returned on each call.
            If LogicalLine.IsNamedAggregateLogicalLine Then Return CType(LogicalLine, NamedAggregrateLogicalLine).Arguments Else Return (New ArgumentDefinitionCollection)
        End Get
    End Property

    Public Property References() As TermCollection Implements IIdentifierDefinition.References
        Get
            If IsNothing(m_References) Then m_References = New TermCollection
            Return m_References
        End Get
        Set(ByVal Value As TermCollection)
            m_References = Value
        End Set
    End Property

    Public Overridable Function IsTypeDefinition() As Boolean Implements IIdentifierDefinition.IsTypeDefinition

        Return False

    End Function

    Public Function IsDefaultProperty() As Boolean Implements IIdentifierDefinition.IsDefaultProperty

        ' True only for a property-name token whose declaring line has the Default modifier.
        If Me.IsPropertyNameToken AndAlso CType(Me, PropertyNameToken).LogicalLine.Modifiers.IsDefault Then Return True Else Return False

    End Function

    Public Overridable Function IsTypeWithDefaultProperty() As Boolean Implements IIdentifierDefinition.IsTypeWithDefaultProperty

        ' Delegates to the identifier's type; a token with no type reports False.
        If IsNothing(Type) Then Return False Else Return Type.IsTypeWithDefaultProperty

    End Function

    Public Overridable Function DefaultPropertyType() As IIdentifierDefinition Implements IIdentifierDefinition.DefaultPropertyType

        Return Nothing

    End Function

    Public Function FirstTerm() As Term

        Return Terms.First

    End Function

    Public Function LastTerm() As Term

        Return Terms.Last

    End Function

    Overrides Property Value() As String
        Get
            Return MyBase.Value
        End Get
        Set(ByVal value As String)

            MyBase.Value = value

            ' Rebuilds Terms from m_Value straight after the base setter, keeping the split form
            ' in step with the text.
            Terms = New TermCollection(m_Value, Me)

        End Set
    End Property

    Overrides Function IsClassNameToken() As Boolean Implements IIdentifierDefinition.IsClassNameToken
        Return MyBase.IsClassNameToken
    End Function

    ''' <summary>
    ''' Joins the Text of terms startingTerm through endingTerm with dots, where -1 means the last
    ''' term. For terms A, B, C: Name(1) gives "B.C" and Name(0, 1) gives "A.B"; a start past the
    ''' end gives "".
    ''' </summary>
    Public ReadOnly Property Name(Optional ByVal startingTerm As Integer = 0, Optional ByVal endingTerm As Integer = -1) As String
        Get

            Dim i As Integer

            If endingTerm = -1 Then endingTerm = Terms.Ubound

            Name = ""

            For i = startingTerm To endingTerm

                If i = startingTerm Then Name = CType(Terms(i), Term).Text Else Name = Name & "." & CType(Terms(i), Term).Text

            Next

        End Get
    End Property

    Public ReadOnly Property IsWithMemberToken() As Boolean
        Get
            ' True exactly when the first term's text is empty; WithQualifiedName prefixes such a
            ' value with the With expression.
            If CType(Terms.Index(0), Term).Text = "" Then Return True Else Return False
        End Get
    End Property

    Public ReadOnly Property WithQualifiedName() As String
        Get

            Dim l As LogicalLine

            ' Uses the first With line among the containing lines and prefixes the first token of
            ' its expression to Value with no separator inserted, so any dot must already be in
            ' Value. Returns "" when no With line contains this token.
            For Each l In LogicalLine.ContainingLines

                If l.IsWithLine Then

                    WithQualifiedName = CType(CType(l, WithLine).Expression.Contents.Item(0), Token).Value & Value

                    Exit Property

                End If

            Next

            Return ""

        End Get
    End Property

    Public ReadOnly Property FullyQualifiedName() As String

        Get

            ' A named aggregate line's qualified name is returned as it stands, while for other
            ' lines Value is appended; an empty line name leaves the identifier unqualified.
            ' Example: X on a line named NS.C gives NS.C.X.
            If LogicalLine.FullyQualifiedName <> "" Then

                If LogicalLine.IsNamedAggregateLogicalLine Then
                    Return LogicalLine.FullyQualifiedName
                Else
                    Return LogicalLine.FullyQualifiedName & "." & Value
                End If

            Else

                Return Value

            End If

        End Get
    End Property

    Public ReadOnly Property FullyQualifiedNameWithoutModule() As String

        Get

            ' Same rule as FullyQualifiedName, built from the line's name without the module part.
            If LogicalLine.FullyQualifiedNameWithoutModule <> "" Then

                If LogicalLine.IsNamedAggregateLogicalLine Then
                    Return LogicalLine.FullyQualifiedNameWithoutModule
                Else
                    Return LogicalLine.FullyQualifiedNameWithoutModule & "." & Value
                End If

            Else

                Return Value

            End If


        End Get
    End Property

    Public Property Terms() As TermCollection Implements IIdentifierDefinition.Terms
        Get
            Return m_Terms
        End Get
        Set(ByVal Value As TermCollection)
            m_Terms = Value
        End Set
    End Property

    Public Property MemberInfo() As System.Reflection.MemberInfo
        Get
            Return m_MemberInfo
        End Get
        Set(ByVal Value As System.Reflection.MemberInfo)
            m_MemberInfo = Value
        End Set
    End Property

    Overrides Function IsIdentifierToken() As Boolean Implements IIdentifierDefinition.IsIdentifierToken

        Return True

    End Function

    Public ReadOnly Property IsQualifiedName() As Boolean
        Get
            If IsNothing(Terms) Then Return False
            ' An upper bound above zero means at least two terms, that is, a dotted name.
            If Terms.Ubound > 0 Then Return True Else Return False
        End Get
    End Property

    ''' <summary>
    ''' Base tokens have no type, and the setter discards whatever it is given; only an override can
    ''' store one.
    ''' </summary>
    Overridable Property Type() As IIdentifierDefinition Implements IIdentifierDefinition.Type
        Get
            Return Nothing
        End Get
        Set(ByVal Value As IIdentifierDefinition)
        End Set
    End Property

    Public ReadOnly Property Self() As VBConverterObject Implements IIdentifierDefinition.Self
        Get
            Return Me
        End Get
    End Property

    Public Overridable ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean Implements IIdentifierDefinition.ResolveTerm
        Get

            'Attempts to match term to a definition

            Dim ci As IClassDefinition
            Dim s As String
            Dim l As LogicalLine
            Dim agr As NamedAggregrateLogicalLine
            Dim a As ArgumentDefinition
            Dim ll As New ArrayList

            ' Names are compared upper-cased, so matching ignores case.
            s = term.Text.ToUpper

            ' The token's own line is searched first when it is itself a container, then each
            ' containing line in stored order, higher containers first.
            If LogicalLine.IsAggregateLogicalLine Then ll.Add(LogicalLine)

            For Each l In LogicalLine.ContainingLines ' Note: this is ordered so that higher containers appear above lower containers

                ll.Add(l)

            Next

            For Each l In ll

                ' Identifiers declared inside a container are tried before that container's own
                ' name and arguments.
                If CType(l, AggregateLogicalLine).Identifiers.ResolveTerm(term, "") Then

                    term.ResolutionType = ResolutionType.CONTAINING_IDENTIFIER

                    Return True

                ElseIf l.IsNamedAggregateLogicalLine Then

                    agr = CType(l, NamedAggregrateLogicalLine)

                    ' CanAssignDefinition lets the term refuse a same-named candidate, in which
                    ' case the search carries on.
                    If CType(agr.Name, IdentifierToken).Value.ToUpper = s AndAlso term.CanAssignDefinition(agr.Name) Then

                        term.Definition = agr.Name

                        term.ResolutionType = ResolutionType.CONTAINING_NAME

                        Return True

                    End If

                    For Each a In agr.Arguments.Contents

                        If CType(a.Name, IdentifierToken).Value.ToUpper = s AndAlso term.CanAssignDefinition(a.Name) Then

                            term.Definition = a.Name

                            term.ResolutionType = ResolutionType.ARGUMENT

                            Return True

                        End If

                    Next

                    ' For a class line each superclass up the chain gets a turn, stopping when
                    ' Superclass is Nothing.
                    If l.IsClassLine Then

                        ci = CType(l, ClassLine).Superclass

                        Do Until IsNothing(ci)

                            If CType(ci, IIdentifierDefinition).ResolveTerm(term, "", False) Then Return True

                            ci = ci.Superclass

                        Loop

                    End If

                End If

            Next

            ' No container matched, so the term's definition is left unchanged.
            Return False

        End Get
    End Property

    Overrides Function Description() As String Implements IIdentifierDefinition.Description

        Return MyBase.Description

    End Function

    Overridable Function IsMethodNameToken() As Boolean

        Return False

    End Function

    Overridable Function TargetLanguageEventHandler(ByVal delegateTokens As DelegateTokenCollection, Optional ByVal qualifier As String = "") As String Implements IIdentifierDefinition.TargetLanguageEventHandler

        Return ""

    End Function

    Public Function Constructors() As SameNamedMethods Implements IIdentifierDefinition.Constructors

        Try

            ' Non-class identifiers get an empty method group named New; a failure is reported
            ' through HandleException and also yields an empty group.
            If IsClassNameToken() Then Return CType(LogicalLine, ClassLine).Constructors Else Return New SameNamedMethods("New")

        Catch ex As Exception

            ModMain.HandleException(Project, ex)

            Return New SameNamedMethods("New")

        End Try

    End Function

    Public Function ImplementsCollectionInterface() As Boolean Implements IIdentifierDefinition.ImplementsCollectionInterface

        ' For an argument the answer comes from the declared type's type; an exception anywhere in
        ' that chain falls through to the class check.
        If IsArgumentNameToken() Then

            Try

                Return CType(Me, ArgumentNameToken).Definition.Type.Type.ImplementsCollectionInterface

            Catch

            End Try

        End If

        ' Only a class line can answer here; every other case reaches the end and returns the
        ' default False.
        If IsClassNameToken() Then Return CType(LogicalLine, ClassLine).ImplementsCollectionInterface

    End Function

    Overrides Function IsVariableNameToken() As Boolean Implements IIdentifierDefinition.IsVariableNameToken

        Return MyBase.IsVariableNameToken

    End Function

    Overrides Function IsArgumentNameToken() As Boolean Implements IIdentifierDefinition.IsArgumentNameToken

        Return False

    End Function

    Overridable ReadOnly Property IsArray() As Boolean Implements IIdentifierDefinition.IsArray
        Get

            If IsNothing(Type) Then Return False

            ' A type valued exactly "ArrayList" (case-sensitive) counts as an array. The Type Is
            ' Me test stops recursion when an identifier is its own type; otherwise the type is
            ' asked, and it may recurse further.
            If Type.IsIdentifierToken AndAlso CType(Type, IdentifierToken).Value = "ArrayList" Then

                Return True

            ElseIf Type Is Me Then

                Return False

            Else

                Return Type.IsArray

            End If

        End Get
    End Property

    Overridable Function IsStruct() As Boolean Implements IIdentifierDefinition.IsStruct

        Return False

    End Function

    Function TermsNamed(ByVal s As String) As ArrayList

        Dim t As Term

        ' Case-insensitive match on each term's text, so several terms can be returned, or none.
        TermsNamed = New ArrayList

        For Each t In Terms.Contents

            If t.Text.ToUpper = s.ToUpper Then TermsNamed.Add(t)

        Next

    End Function

    Function LogicalLine() As LogicalLine Implements IIdentifierDefinition.LogicalLine

        Return MyBase.LogicalLine

    End Function

    Public Function FullName() As String Implements IIdentifierDefinition.FullName

        Return FullyQualifiedNameWithoutModule

    End Function

    Overridable Function SystemType() As System.Type Implements IIdentifierDefinition.SystemType

        ' Object is the fallback when no more specific runtime type is known.
        Return GetType(Object)

    End Function

    Function IsIndexable() As Boolean Implements IIdentifierDefinition.IsIndexable

        ' Indexable means an array or a type with a default property; otherwise the default False
        ' is returned.
        If IsArray OrElse IsTypeWithDefaultProperty() Then Return True

    End Function

    Overrides Function IsExternalObject() As Boolean Implements IIdentifierDefinition.IsExternalObject

        Return False

    End Function

    Overrides Function IsTypeNameToken() As Boolean Implements IIdentifierDefinition.IsTypeNameToken

        Return MyBase.IsTypeNameToken
    End Function

    Overrides Function IsSubNameToken() As Boolean Implements IIdentifierDefinition.IsSubNameToken
        Return MyBase.IsSubNameToken
    End Function

    Overridable Function IsShared() As Boolean Implements IIdentifierDefinition.IsShared

        Return False

    End Function

    Public Function IsField() As Boolean Implements IIdentifierDefinition.IsField

        Return False

    End Function

    Public Function DefaultPropertyName() As String Implements IIdentifierDefinition.DefaultPropertyName

        Try

            With LogicalLine

                ' Only class lines supply a default property name; other lines return Nothing, and
                ' an exception returns "".
                If .IsClassLine Then Return CType(LogicalLine, ClassLine).DefaultPropertyName

            End With

        Catch ex As Exception

            ModMain.HandleException(ex)

            Return ""

        End Try

    End Function

    Public ReadOnly Property ModuleName() As String Implements IIdentifierDefinition.ModuleName
        Get

            Dim l As LogicalLine

            ' Concatenates the names of the module lines among the containing lines, each later
            ' one placed in front with a dot; "" when there are none.
            ModuleName = ""

            For Each l In LogicalLine.ContainingLines

                If l.IsModuleLine Then

                    If ModuleName = "" Then

                        ModuleName = CType(l, ModuleLine).Name.Value

                    Else

                        ModuleName = CType(l, ModuleLine).Name.Value & "." & ModuleName

                    End If

                End If

            Next

        End Get
    End Property

    Public Function IsMethod() As Boolean Implements IIdentifierDefinition.IsMethod

        Return IsMethodNameToken()

    End Function

    Public Function IsProperty() As Boolean Implements IIdentifierDefinition.IsProperty

        Return IsPropertyNameToken()

    End Function

    Public Function IsVariable() As Boolean Implements IIdentifierDefinition.IsVariable

        Return IsVariableNameToken()

    End Function

    Public Function IsUnknown() As Boolean Implements IIdentifierDefinition.IsUnknown

        Return False

    End Function

    Overrides Function IsRoutineNameToken() As Boolean Implements IIdentifierDefinition.IsRoutineNameToken

        Return MyBase.IsRoutineNameToken

    End Function

    Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        ' Output is produced from the terms, not from the raw Value text.
        Return Terms.ToTargetLanguage()

    End Function

End Class
