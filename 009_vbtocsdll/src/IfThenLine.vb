''' <summary>
''' Logical line for an If statement, holding the condition tokens between If and Then, or up to the
''' end of the line when there is no Then. Match accepts an undefined line of at least two tokens
''' that starts with If. Parse finds the If and Then and builds Condition, which ToTargetLanguage
''' wraps as if (...). IsSimpleIfThenLine separates a single-line If, with a statement after Then,
''' from a block If that ends in Then.
''' </summary>
Public NotInheritable Class IfThenLine

    'If logicalTerms [Then] logicalTerms

    Inherits AggregateLogicalLine

    Private m_Condition As LogicalTokenCollection

    Sub New()

        MyBase.New()

    End Sub

    Sub New(ByVal ul As UndefinedLine)

        MyBase.New(ul)

    End Sub

    Public Property Condition() As LogicalTokenCollection
        Get
            Return m_Condition
        End Get
        Set(ByVal Value As LogicalTokenCollection)
            m_Condition = Value
        End Set
    End Property

    Overrides Function IsIfThenLine() As Boolean

        Return True

    End Function

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get

            Dim t1, t2 As Token

            ' An If needs at least the keyword and one condition token.
            If u.LogicalTokenCount < 2 Then Return False

            t1 = u.FirstLogicalToken
            t2 = u.LastLogicalToken

            If IsNothing(t1) Then Return False

            If t1.IsIfToken Then

                Return True

            ElseIf t1.IsIfToken AndAlso (t2.IsThenToken Or Not u.Tokens.AnyTokenIs(GetType(ThenToken))) Then

                Return True

            End If

        End Get
    End Property

    Function IsSimpleIfThenLine() As Boolean

        'Returns True if the line is an If/Then line which does not span multiple logical lines

        Dim lt As Token

        lt = LastLogicalToken

        ' A trailing Then opens a block; a Then elsewhere means a statement follows on the same
        ' line; with no Then at all the result is False.
        If lt.IsThenToken Then

            Return False

        ElseIf Tokens.AnyTokenIs(GetType(ThenToken)) Then

            Return True

        End If

        Return False

    End Function

    Protected Overrides Function Parse() As Boolean

        Condition = Nothing

        'Determine positions of the starting If and the Then

        Dim ifPos, thenPos As Integer
        Dim lt As Token

        ifPos = IndexOfFirstTokenType(GetType(IfToken), 0)

        If ifPos = -1 Then Return False

        thenPos = IndexOfFirstTokenType(GetType(ThenToken), 0)

        If thenPos = -1 Then

            lt = LastLogicalToken

            If IsNothing(lt) Then Return False

            ' With no Then, thenPos is set one past the last token, so the condition runs to the
            ' end of the line.
            thenPos = lt.LogicalLineIndex + 1

        End If

        Condition = New LogicalTokenCollection(Tokens, ifPos + 1, thenPos - 1)

        Return True

    End Function

    Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        Return "if" & " (" & Condition.ToTargetLanguage & ")"

    End Function
End Class
