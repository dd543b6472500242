''' <summary>
''' Represents a VB Namespace line. The inherited parsing uses the namespace keyword, modifier and
''' name hooks defined here. Parse then registers the block in Project.Namespaces under its name,
''' prefixed with the enclosing namespace when there is one. Conversion normally emits one
''' "namespace X" header followed by the usual brace. A dotted name inside another namespace or a
''' root namespace instead gets one header with its own opening brace per name part, and that same
''' case raises a Qualified_Nested_Namespace problem. The line reports that it should not be
''' converted when the target is J#.
''' </summary>
Public Class NamespaceLine
    Inherits TypeLine

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

#End Region

#Region "Logical Grouping Methods"

    Public Overrides Function IsNamespaceLine() As Boolean
        Return True
    End Function

#End Region

#Region "Parsing Methods"

    Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            Return GetType(NamespaceToken)
        End Get
    End Property

    Protected Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
        Return New NamespaceModifierTokenCollection(tokens, startIndex, endIndex)
    End Function

    Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        Return New NamespaceNameToken(t)
    End Function

#End Region

#Region "Factory Methods"

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then
                Return False
            End If
            ' Unlike ModuleLine.Match, only the first logical token is examined, so a namespace
            ' keyword later in the line does not match.
            If u.FirstLogicalToken.IsNamespaceToken Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

#End Region

#Region "Setting Methods"

    Protected Overrides Function Parse() As Boolean
        ' Registration happens only when the base parse succeeds, so Name is set before it is used
        ' below.
        If Not MyBase.Parse Then Return False
        Dim enclosingNamespace As String
        ' For example, when CurrentNamespace is "Outer", a "Namespace Data" block is registered as
        ' "Outer.Data". At top level it is registered as just "Data".
        enclosingNamespace = CurrentNamespace

        '---------------------------------------------------------------------------
        '   Add the namespace to the project's collection. This is necessary
        '   to track the name of the namespace in namespace-level definitions.
        '---------------------------------------------------------------------------
        If enclosingNamespace = "" Then
            Project.Namespaces.Add(Name.Value, Me)
        Else
            Project.Namespaces.Add(enclosingNamespace + "." + Name.Value, Me)
        End If

        Return True
    End Function

#End Region

#Region "Conversion Methods"

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' For example, "Namespace A.B" nested in another namespace yields "namespace A", "{",
        ' "namespace B", "{" on separate lines. ShouldHaveBraceAfterLine then returns False,
        ' because each header already carries its brace.
        If Me.IsQualifiedNamespace AndAlso Me.IsNestedNamespace Then
            Dim lines As String = ""
            Dim i As Integer
            For i = 0 To Me.Name.Terms.ContentsCount - 1
                lines &= "namespace " & CType(Me.Name.Terms(i), Term)(False) & vbCrLf & "{" & vbCrLf
            Next
            Return lines
        Else
            Return "namespace " + Name.ToTargetLanguage
        End If
    End Function

    Public Function IsQualifiedNamespace() As Boolean
        ' A dotted name such as A.B has more than one term.
        If Me.Name.Terms.ContentsCount > 1 Then Return True
        Return False
    End Function

    Public Function IsNestedNamespace() As Boolean
        ' A namespace counts as nested either when it has containing namespaces or when the
        ' project declares a non-empty root namespace.
        If ContainingNamespaces.Count > 0 OrElse Project.RootNamespace <> "" Then Return True
        Return False
    End Function

    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            ' This condition must match the one in ToTargetLanguage, or the output would get a
            ' missing or extra brace.
            If IsQualifiedNamespace AndAlso IsNestedNamespace Then Return False
            Return True
        End Get
    End Property

#End Region

#Region "Analysis Methods"

    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()

        '---------------------------------------------------------------------------
        '   Namespaces that have a namespace root, other namespaces, and are 
        '   qualified will cause an error. Namespaces that have a root namespace
        '   or other namespaces must not be denoted as linear.
        '---------------------------------------------------------------------------
        If IsNestedNamespace AndAlso IsQualifiedNamespace Then
            ' The problem is raised in exactly the case that ToTargetLanguage splits into separate
            ' headers.
            ModDatabase.InsertLineProblem(Me, ModProblemTypes.ProblemTypes.Qualified_Nested_Namespace, _
                "")
        End If

    End Sub

    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            ' J# output leaves namespace lines unconverted.
            If TargetLanguage = TargetLanguageType.JSharp Then
                Return False
            End If
            Return True
        End Get
    End Property

#End Region

End Class
