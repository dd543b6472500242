'''NAMESPACE vbtocs

Option Explicit On 

Public NotInheritable Class SelectLine
    Inherits AggregateLogicalLine
    '''constructor SelectLine()
    Public Sub New()
        MyBase.New()
    End Sub
    '''constructor SelectLine(UndefinedLine)
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Public Overrides Function IsSelectLine() As Boolean
        Return True
    End Function
    '''property ChangedToIfStatements {boolean}
    Private _changedToIfStatements As Boolean
    Public Property ChangedToIfStatements() As Boolean
        Get
            Return _changedToIfStatements
        End Get
        Set(ByVal Value As Boolean)
            _changedToIfStatements = Value
        End Set
    End Property
    '''property Expression [SelectTokenCollection]
    Private m_Expression As SelectTokenCollection
    Public Property Expression() As SelectTokenCollection
        Get
            Return m_Expression
        End Get
        Set(ByVal Value As SelectTokenCollection)
            m_Expression = Value
        End Set
    End Property

    ''' <summary>
    ''' A line is a Select line when its first logical token is a Select token. Empty lines are
    ''' rejected before FirstLogicalToken is read.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False
            If u.FirstLogicalToken.IsSelectToken Then Return True
            Return False
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean

        Expression = Nothing
        ' The line needs the Select keyword plus at least one more token. On failure Expression
        ' stays Nothing.
        If LogicalTokenCount < 2 Then Return False
        Dim last As Token = LastLogicalToken
        If IsNothing(last) Then Return False

        'Skip the optional Case keyword before the expression
        If SecondLogicalToken.IsCaseToken Then
            ' For "Select Case x" the expression starts at the third token, and for "Select x" it
            ' starts at the second. In both cases it runs through the last logical token's index.
            Expression = _
            New SelectTokenCollection(Tokens, ThirdLogicalToken.LogicalLineIndex, last.LogicalLineIndex)
        Else
            Expression = _
            New SelectTokenCollection(Tokens, SecondLogicalToken.LogicalLineIndex, last.LogicalLineIndex)
        End If

        Return True

    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' The flag set here is read by ShouldHaveBraceAfterLine to drop the opening brace. That
        ' means this method must run before the brace is decided.
        If ShouldChangeToIfStatements() Then
            ChangedToIfStatements = True
            Return ""
        Else
            ' For example, "Select Case x" becomes "switch (x)", with x converted by the
            ' expression's own ToTargetLanguage.
            Return "switch (" & Expression.ToTargetLanguage & ")"
        End If


    End Function

    Public Function ShouldChangeToIfStatements() As Boolean
        'in JSharp, switches can't work with strings, so look for another way


        If ModCSharp.TargetLanguage <> ModMain.TargetLanguageType.JSharp Then Return False
        ' This applies only for the J# target. Any expression whose target type name, ignoring
        ' case, is not "int" (a string type, for instance) is turned into if statements.
        If Expression.TypeToTargetType().ToUpper <> "INT" Then Return True
        Return False

    End Function

    Public Overloads Overrides Function IsExitableLine() As Boolean
        Return True
    End Function

    Public Overloads Overrides Function ExitLineType() As Type
        ' Exit Select lines are tied to this block through this type.
        Return GetType(ExitSelectLine)
    End Function

    '''property ShouldHaveBraceAfterLine {boolean}
    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            If ChangedToIfStatements = True Then Return False
            Return True
        End Get
    End Property

End Class
'''END NAMESPACE
