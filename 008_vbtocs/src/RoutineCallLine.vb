' Represents a statement line that calls a routine, with or without the Call keyword. Match
' accepts a line starting with Call or with an identifier reference. Parse stores the called
' expression without any Call keyword, and ToTargetLanguage emits it as a statement ending in a
' semicolon. For J#, base and chained constructor calls are rewritten. For C#,
' ShouldConvertToTargetLanguage suppresses a constructor call that opens a constructor.
Option Strict Off
Option Explicit On 


Public NotInheritable Class RoutineCallLine
Inherits NonAggregateLogicalLine

    Private m_Expression As StatementTokenCollection
	
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsRoutineCallLine() As Boolean
        Return True
    End Function

    Public Property Expression() As StatementTokenCollection
        Get
            Return m_Expression
        End Get
        Set(ByVal value As StatementTokenCollection)
            m_Expression = value
        End Set
    End Property

    ''' <summary>
    ''' Accepts a line starting with Call or with an identifier reference. The single-identifier and
    ''' Routine(...) shapes are checked separately, but they also satisfy the final identifier test;
    ''' an empty line or a missing first token is rejected.
    ''' </summary>
    Public Shared Shadows ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            Dim first As Token
            Dim second As Token
            Dim last As Token

            If u.LogicalTokenCount < 1 Then Return False

            first = u.FirstLogicalToken
            If IsNothing(first) Then Return False
            If first.IsCallToken Then
                'Call (expression)
                Return True
            ElseIf u.LogicalTokenCount = 1 AndAlso first.IsIdentifierReferenceToken Then
                Return True
            ElseIf u.LogicalTokenCount >= 3 Then
                second = u.SecondLogicalToken
                last = u.LastLogicalToken
                If Not IsNothing(second) AndAlso Not IsNothing(last) Then
                    'Routine ()
                    If first.IsIdentifierReferenceToken AndAlso second.IsLeftParenToken AndAlso last.IsRightParenToken Then
                        Return True
                    End If
                End If
            End If

            'Routine
            If first.IsIdentifierReferenceToken() Then Return True

            Return False
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        Dim i As Token
        Dim first As Token
        Dim last As Token
        first = Me.FirstLogicalToken
        If IsNothing(first) Then Return False
        last = Me.LastLogicalToken
        If IsNothing(last) Then Return False
        ' The Call keyword is dropped, so Expression starts at the routine name in both branches.
        If first.IsCallToken Then
            i = Me.SecondLogicalToken
            If IsNothing(i) Then Return False
            Me.Expression = New StatementTokenCollection(Me.Tokens, i.LogicalLineIndex, last.LogicalLineIndex)

        Else
            Me.Expression = New StatementTokenCollection(Me.Tokens, first.LogicalLineIndex, last.LogicalLineIndex)
        End If

        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim sb As String = ""

        Try
            ' For J#, MyBase.New becomes "super();" and Me.New or MyClass.New become "this(...);",
            ' with the arguments built from the expression's tokens after the routine name.
            If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp AndAlso Me.IsConstructorCall() Then
                'Handle java's constructor calls
                If Me.RoutineName.ToUpper() = "MYBASE.NEW" Then
                    Return "super();"
                ElseIf Me.RoutineName.ToUpper() = "ME.NEW" OrElse Me.RoutineName.ToUpper() = "MYCLASS.NEW" Then
                    'Handle constructor chaining
                    If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.CSharp Then
                        Dim c As ClassLine
                        c = Me.ContainingClassLine()
                        If c Is Nothing Then
                            'we are in an enum - not allowed to call constructor - let it fall through
                            ' to probably generate a missing reference to new - all that can be done
                        Else
                            sb = "this." & CType(c.Name, IdentifierToken).ToTargetLanguage & "(" _
                            & New StatementTokenCollection(Me.Expression, 1, Me.Expression.ContentsCount - 1).ToTargetLanguage & ");"

                            Return sb
                        End If
                    Else
                        sb = "this(" _
                        & New StatementTokenCollection(Me.Expression, 1, Me.Expression.ContentsCount - 1).ToTargetLanguage & ");"
                        Return sb
                    End If
                End If
            End If

            ' An identifier followed by something other than ( is a call without parentheses, e.g.
            ' Foo a, b. The name is emitted and the remaining tokens are wrapped in parentheses.
            If Me.LogicalTokenCount >= 2 AndAlso _
            Me.FirstLogicalToken.IsIdentifierReferenceToken AndAlso _
            Not Me.SecondLogicalToken.IsLeftParenToken Then
                sb = Me.FirstLogicalToken.Value & " (" _
                & New StatementTokenCollection(Me.Expression, 1, Me.Expression.ContentsCount - 1).ToTargetLanguage & ");"
            Else
                sb = Me.Expression.ToTargetLanguage.Trim
                ' When the converted text ends in ], the bracket pair closing it is turned back
                ' into parentheses, e.g. f[x] becomes f(x). Mid is 1-based, hence leftIndex + 1.
                If Right(sb, 1) = "]" Then
                    Dim leftIndex As Integer = ModMain.FindMatchingLeftBracket(sb, sb.Length - 1)
                    Mid(sb, leftIndex + 1, 1) = "("
                    Mid(sb, sb.Length, 1) = ")"
                    sb = sb & ";"
                Else
                    sb = sb & ";"
                End If

            End If


            ' In a VS2005 project, a constructor's InitializeComponent call gets the default
            ' instance initialization appended when its class needs a default instance.
            If Me.Project.IsVS2005() AndAlso Me.Expression.Token(0).Value.ToUpper = "INITIALIZECOMPONENT" Then
                Dim c As ClassLine
                If Me.ContainingRoutineLine.IsConstructorLine Then
                    c = Me.ContainingClassLine
                    If c.NeedsDefaultInstance Then sb = sb & DefaultInstanceInitialization()
                End If
            End If
            Return sb
        Catch ex As Exception
            HandleException(ex)
            Return sb
        End Try
    End Function


    ''' <summary>
    ''' True when the upper-cased last term of the first expression token is NEW; any failure while
    ''' reading it counts as false.
    ''' </summary>
    Public Function IsConstructorCall() As Boolean
        Try
            If CType(Me.Expression.FirstToken, IdentifierToken).LastTerm().g.ToUpper = "NEW" Then
                Return True
            Else
                Return False
            End If
        Catch

            Return False
            'could be that dim something as New is in a module where
            'we don't have a reference to the identifier so g
            'is not defined.

        End Try
    End Function


    Public Function IsFirstStatementInConstructor() As Boolean
        Dim r As RoutineLineAbstract

        r = Me.ContainingRoutineLine()
        If IsNothing(r) Then Return False
        If Not r.IsConstructorLine Then Return False

        ' Only the first significant line after the constructor's own line counts as its first
        ' statement.
        If r.NextSigificantLine Is Me Then
            Return True
        Else
            Return False
        End If
    End Function


    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.CSharp Then
                If Me.IsFirstStatementInConstructor() AndAlso Me.IsConstructorCall() Then
                    'Remove the constructor call because C# does its own
                    'constuctor chaining
                    Return False
                End If
            End If
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Value of the first expression token; for a Call line this is the token after Call, e.g.
    ''' MyBase.New.
    ''' </summary>
    Public Function RoutineName() As String
        Return Me.Expression.FirstToken.Value
    End Function

End Class ' End RoutineCallLine
