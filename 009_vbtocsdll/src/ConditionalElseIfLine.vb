''' <summary>
''' Recognizes a #ElseIf directive line, parses the condition between the keyword and an optional
''' trailing Then, and converts it to #elif through ConstantLogicalTokenCollection. A condition that
''' uses anything besides identifiers, And, Or and Not is reported as a complex conditional problem.
''' </summary>
Public NotInheritable Class ConditionalElseIfLine
    Inherits NonAggregateLogicalLine

#Region "Constructors"

    Public Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)

    End Sub

#End Region

    Public Overrides Function IsConditionalLine() As Boolean
        Return True
    End Function

    Public Property Expression() As ConstantLogicalTokenCollection

    Protected Overrides Function Parse() As Boolean
        Me.Expression = Nothing

        If Me.LogicalTokenCount < 2 Then
            Return False
        End If

        Dim endToken As Token = Me.LastLogicalToken
        If IsNothing(endToken) Then
            Return False
        End If

        ' A trailing Then is left out of the condition. For #ElseIf DEBUG Then the expression
        ' covers only DEBUG, while #ElseIf DEBUG without Then takes every token through the last.
        If endToken.IsThenToken Then
            Me.Expression = New ConstantLogicalTokenCollection(Tokens, Me.SecondLogicalToken.LogicalLineIndex, _
                                                       endToken.LogicalLineIndex - 1)
        Else
            Me.Expression = New ConstantLogicalTokenCollection(Tokens, Me.SecondLogicalToken.LogicalLineIndex, _
                                                           endToken.LogicalLineIndex)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns whether a portion of an UndefinedLine is in the form of a ConditionalElseIfLine
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then
                Return False
            Else
                If u.FirstLogicalToken.IsPoundElseIfToken Then
                    Return True
                Else
                    Return False
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Parse must have succeeded first, or Expression is still Nothing.
    ''' </summary>
    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "#elif " & Me.Expression.ToTargetLanguage()
    End Function

    Public Function IsComplexConditional() As Boolean
        Return Me.Expression.IsComplexConditional()
    End Function

    ''' <summary>
    ''' Adds the base problems first, then a Complex_Conditional_ElseIf problem when the condition
    ''' is complex.
    ''' </summary>
    Public Overrides Sub InsertVBCodeProblems()
        Call MyBase.InsertVBCodeProblems()

        If IsComplexConditional() Then
            InsertLineProblem(Me, ProblemTypes.Complex_Conditional_ElseIf, "")
        End If
    End Sub


End Class
