''' <summary>
''' Recognizes a #If ... Then directive line and opens an aggregate that ConditionalEndIfLine
''' closes. Parse takes the condition between the keyword and the trailing Then, and
''' ToTargetLanguage emits it as #if through ConstantLogicalTokenCollection. A condition with tokens
''' other than identifiers, And, Or and Not is flagged as a complex conditional.
''' </summary>
Public NotInheritable Class ConditionalIfThenLine
    Inherits AggregateLogicalLine

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)

    End Sub

#End Region

    ''' <summary>
    ''' Returns whether a portion of an UndefinedLine is in the form of a ConditionalIfThenLine
    ''' </summary>
    ''' <param name="u">An UndefinedLine</param>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 2 Then
                Return False
            End If

            Dim endToken As Token = u.LastLogicalToken
            If IsNothing(endToken) Then
                Return False
            End If

            ' Unlike Parse, Match requires the trailing Then, so #If DEBUG without Then is not
            ' taken as this line type.
            If Not u.FirstLogicalToken.IsPoundIfToken Then
                Return False

            ElseIf endToken.IsThenToken Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns False because the condition holds preprocessor symbols rather than program
    ''' identifiers.
    ''' </summary>
    Public Overrides Function ShouldContainIdentifiers() As Boolean
        Return False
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

        ' The expression starts at the second token. When Then is last, it stops one token before
        ' it, so #If DEBUG And TRACE Then yields DEBUG And TRACE.
        If endToken.IsThenToken Then
            Me.Expression = New ConstantLogicalTokenCollection(Tokens, Me.SecondLogicalToken.LogicalLineIndex, _
                                                       endToken.LogicalLineIndex - 1)
        Else
            Me.Expression = New ConstantLogicalTokenCollection(Tokens, Me.SecondLogicalToken.LogicalLineIndex, _
                                                           endToken.LogicalLineIndex)
        End If

        Return True
    End Function

    Public Overrides Function IsConditionalIfThenLine() As Boolean
        Return True
    End Function

    Public Overrides Function IsConditionalLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' No brace follows this line, because #if in the target language opens no block.
    ''' </summary>
    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        Return "#if " & Me.Expression.ToTargetLanguage()

    End Function

    Public Function IsComplexConditional() As Boolean
        Return Me.Expression.IsComplexConditional()
    End Function

    ''' <summary>
    ''' Adds the base problems first, then a Complex_Conditional_If problem when the condition is
    ''' complex.
    ''' </summary>
    Public Overrides Sub InsertVBCodeProblems()
        Call MyBase.InsertVBCodeProblems()

        If IsComplexConditional() Then
            InsertLineProblem(Me, ProblemTypes.Complex_Conditional_If, "")
        End If
    End Sub

End Class
