''' <summary>
''' Handles a Namespace declaration line, which Match picks out by a leading Namespace keyword. If
''' the base parse succeeds, Parse registers the line in Project.Namespaces, prefixed by
''' CurrentNamespace and a dot when that is non-empty. A dotted name inside another namespace, or in
''' a project with a root namespace, is split into one "namespace X" line with its own brace per
''' term. For example, A.B gives namespace A, brace, namespace B, brace, so ShouldHaveBraceAfterLine
''' is False and a Qualified_Nested_Namespace problem is recorded. Any other name gives one
''' namespace line followed by a brace. Nothing is converted for J#.
''' </summary>
Public Class NamespaceLine
    Inherits TypeLine

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New( _
    ByVal ul As UndefinedLine)
        MyBase.new(ul)
    End Sub

    Public Overrides Function IsNamespaceLine() As Boolean
        Return True
    End Function

    Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            Return GetType(NamespaceToken)
        End Get
    End Property

    Protected Overrides Function CreateModifierCollection(
    ByVal tokens As TokenCollection,
    ByVal startIndex As Integer,
    ByVal endIndex As Integer) As ModifierTokenCollection

        Return New NamespaceModifierTokenCollection(tokens, startIndex, endIndex)
    End Function

    Protected Overrides Function CreateNameToken(
    ByVal t As Token) As AggregateNameToken

        Return New NamespaceNameToken(t)
    End Function

    Public Overloads Shared ReadOnly Property Match(
     ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then
                Return False
            End If

            If u.FirstLogicalToken.IsNamespaceToken() Then
                Return True
            End If

            Return False
        End Get
    End Property

    Protected Overloads Overrides Function Parse() As Boolean
        Dim namespaceString As String
        Dim fullName As String

        If Not MyBase.Parse Then
            Return False
        End If

        namespaceString = CurrentNamespace

        If namespaceString = "" Then
            Project.Namespaces.Add(Me.Name.Value, Me)
        Else
            fullName = namespaceString & "." & Me.Name.Value
            Project.Namespaces.Add(fullName, Me)
        End If

        Return True
    End Function

    Public Overrides Function ToTargetLanguage( _
    Optional ByVal qualifier As String = "") As String
        Dim i As Integer

        Dim nameSpacesName As String

        nameSpacesName = ""

        If IsQualifiedNamespace() AndAlso _
        IsNestedNamespace() Then

            For i = 0 To Name.Terms.ContentsCount - 1
                nameSpacesName = nameSpacesName & "namespace " & _
                DirectCast(Name.Terms(i), Term).ToTargetLanguage(False) & vbCrLf & "{" & vbCrLf
            Next

            Return nameSpacesName

        Else
            Return "namespace " &
        Me.Name.ToTargetLanguage()
        End If


    End Function


    Public Function IsQualifiedNamespace() As Boolean
        If Me.Name.Terms.ContentsCount > 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function IsNestedNamespace() As Boolean
        If Me.ContainingNamespaces.Count > 0 OrElse Me.Project.RootNamespace <> "" Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            If Me.IsQualifiedNamespace AndAlso IsNestedNamespace() Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()

        If Me.IsNestedNamespace() AndAlso IsQualifiedNamespace() Then
            InsertLineProblem(Me, ProblemTypes.Qualified_Nested_Namespace, "")
        End If
    End Sub

    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            If TargetLanguage = TargetLanguageType.JSharp Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

End Class
