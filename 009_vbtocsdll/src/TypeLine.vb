''' <summary>
''' Abstract base for logical lines that open a type declaration. Parsing makes the type public when
''' no visibility is written and, when the header has non-empty parentheses, builds the generic
''' parameter collection from the tokens between them. DefaultProperty is stored here for other code
''' to set and read, and child routines are found by a case-insensitive name search over the type's
''' logical lines. The line itself renders as an empty string.
''' </summary>
Public MustInherit Class TypeLine
    Inherits NamedAggregrateLogicalLine

    Private m_DefaultProperty As PropertyLine
    Private _genericTypeDefinitions As GenericTypeDefinitionCollection

    Protected Sub New()
    End Sub

    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Property DefaultProperty() As PropertyLine
        Get
            Return m_DefaultProperty
        End Get
        Set(ByVal Value As PropertyLine)
            m_DefaultProperty = Value
        End Set
    End Property

    Public Property GenericTypeDefinitions() As GenericTypeDefinitionCollection
        Get
            Return _genericTypeDefinitions
        End Get
        Set(ByVal Value As GenericTypeDefinitionCollection)
            _genericTypeDefinitions = Value
        End Set
    End Property

    Public Overrides Function IsTypeLine() As Boolean
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal Qualifier As String = "") As String

        Return ""
    End Function

    Public Function ChildRoutineNamed(ByVal name As String) As RoutineLineAbstract

        Try
            For Each line As LogicalLine In AllLogicalLines.Contents
                If line.IsRoutineLineAbstract Then
                    Dim rt As RoutineLineAbstract = line
                    ' Names are compared after ToUpper, matching VB's case-insensitive
                    ' identifiers; the first routine found is returned.
                    If rt.Name.Value.ToUpper = name.ToUpper Then
                        Return rt
                    End If
                End If
            Next
            Return Nothing
        Catch ex As Exception
            ' Errors go to ModMain.HandleException and are reported as not found.
            ModMain.HandleException(ex)
            Return Nothing
        End Try

    End Function

    Public Function ChildRoutineExists(ByVal name As String) As Boolean

        Try
            If ChildRoutineNamed(name) Is Nothing Then Return False
            Return True
        Catch ex As Exception
            ModMain.HandleException(ex)
            Return False
        End Try

    End Function

    Protected Overrides Function Parse() As Boolean

        If Not MyBase.Parse Then Return False
        If Not Me.Modifiers.IsVisibilitySpecified Then
            Me.Modifiers.ForcePublic()
        End If

        ' The first left parenthesis in the header starts the generic parameters; without one the
        ' type is non-generic and parsing succeeds.
        Dim GenericTypeStartPos As Integer = IndexOfFirstTokenType(GetType(LeftParenToken))
        If GenericTypeStartPos = -1 Then Return True
        Dim GenericTypeStopPos As Integer = 0
        GenericTypeStopPos = CType(Tokens.Contents(GenericTypeStartPos), LeftParenToken).MatchingRightParenToken.LogicalLineIndex
        ' A matching parenthesis index of -1 fails the parse.
        If GenericTypeStopPos = -1 Then Return False
        ' Adjacent parentheses hold nothing, so no collection is built.
        If GenericTypeStartPos = GenericTypeStopPos - 1 Then Return True

        ' Covers the tokens strictly inside the parentheses: for Public Class Foo(Of T) they sit
        ' at 3 and 6, so the range is 4 to 5.
        _genericTypeDefinitions = New GenericTypeDefinitionCollection(Me, GenericTypeStartPos + 1, GenericTypeStopPos - 1)

    End Function

End Class
