' Represents a Return statement line. It is matched by its leading Return keyword and parsed into
' an optional expression collection. It is emitted as a target-language return statement, falling
' back to a generated return variable when no expression is given.
Option Strict Off
Option Explicit On 


Public NotInheritable Class ReturnLine
	Inherits NonAggregateLogicalLine

    Private m_Expression As ReturnTokenCollection

    Public Sub New() 'Always add a New() so that compiler does not create one which will hide our parent's New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsValidCaseBlockTerminationLine() As Boolean
        Return True
    End Function

	
	Public Property Expression() As ReturnTokenCollection
        Get
            Return m_Expression
        End Get
        Set(ByVal value As ReturnTokenCollection)
            m_Expression = value
        End Set
    End Property
	
	''' <summary>
	''' True for any line whose first logical token is the Return keyword; lines with no logical
	''' tokens are rejected.
	''' </summary>
	Public Shared Shadows ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get

            If u.LogicalTokenCount < 1 Then Return False
            If u.FirstLogicalToken.IsReturnToken Then Return True
            Return False
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        Dim last As Token

        Me.Expression = Nothing

        ' A bare Return has a single token and leaves Expression as Nothing, which still counts as
        ' a successful parse.
        If Me.LogicalTokenCount < 2 Then Return True
        last = Me.LastLogicalToken
        If IsNothing(last) Then Return False

        ' The expression runs from the token after Return to the last logical token of the line.
        Me.Expression = New ReturnTokenCollection(Me.Tokens, SecondLogicalToken.LogicalLineIndex, last.LogicalLineIndex)
        Return True

    End Function

    Public Overrides Function IsReturnLine() As Boolean
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim retVar As String = ""

        If Not IsNothing(Me.Expression) Then
            retVar = " " & Me.Expression.ToTargetLanguage
        Else
            ' Without an expression, a function line that asks for a generated return variable
            ' yields "return returnValue;"; every other case yields a bare "return;".
            Dim r As RoutineLineAbstract = Me.ContainingRoutineLine
            If r.IsFunctionLine Then
                If CType(r, FunctionLine).GenerateReturnVariable Then
                    retVar = " returnValue"
                End If
            End If
        End If

        Return "return" & retVar & ";"

    End Function
End Class ' End ReturnLine
