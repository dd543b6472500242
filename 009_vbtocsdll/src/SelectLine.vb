''' <summary>
''' Represents a Select line, parsing the tested expression and emitting either a C# switch header
''' or nothing when the block becomes if statements. Parse stores the expression, and
''' ToTargetLanguage then decides the form and records it in ChangedToIfStatements.
''' ShouldHaveBraceAfterLine reads that flag, so the brace decision only holds after
''' ToTargetLanguage has run.
''' </summary>
Public NotInheritable Class SelectLine
    Inherits AggregateLogicalLine

    Private m_Expression As SelectTokenCollection
    Private _changedToIfStatements As Boolean
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsSelectLine() As Boolean
        Return True
    End Function

    Public Property ChangedToIfStatements() As Boolean
        Get
            Return _changedToIfStatements
        End Get
        Set(ByVal Value As Boolean)
            _changedToIfStatements = Value
        End Set
    End Property

    Public Property Expression() As SelectTokenCollection
        Get
            Return m_Expression
        End Get
        Set(ByVal Value As SelectTokenCollection)
            m_Expression = Value
        End Set
    End Property

    'Select Match
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False
            If u.FirstLogicalToken.IsSelectToken Then Return True
            Return False
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        Expression = Nothing
        If LogicalTokenCount < 2 Then Return False
        Dim t As Token
        t = LastLogicalToken
        If IsNothing(t) Then Return False
        ' Both "Select Case x" and "Select x" are accepted: with Case present the expression
        ' starts at the third token, otherwise at the second, and it runs to the last token.
        If SecondLogicalToken.IsCaseToken Then
            Expression = New SelectTokenCollection(Tokens, ThirdLogicalToken.LogicalLineIndex, t.LogicalLineIndex)
        Else
            Expression = New SelectTokenCollection(Tokens, SecondLogicalToken.LogicalLineIndex, t.LogicalLineIndex)
        End If
        Return True
    End Function

    'Select ToTargetLanguage
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' The empty string leaves the header out, and the flag set here also suppresses the brace
        ' after the line.
        If ShouldChangeToIfStatements Then
            ChangedToIfStatements = True
            Return ""
        Else
            Return "switch (" & Expression.ToTargetLanguage & ")"
        End If
    End Function

    Public Function ShouldChangeToIfStatements() As Boolean
        If ModCSharp.TargetLanguage <> ModMain.TargetLanguageType.JSharp Then Return False
        ' Only J# output is affected, and there any expression whose target type is not int,
        ' compared without case, is converted.
        If Not Expression.TypeToTargetType.ToUpper = "INT" Then Return True
        Return False
    End Function

    Public Overrides Function IsExitableLine() As Boolean
        Return True
    End Function

    Public Overrides Function ExitLineType() As System.Type
        Return GetType(ExitSelectLine)
    End Function

    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            If ChangedToIfStatements Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property
End Class
