''' <summary>
''' Recognizes and converts the head of a While, Do While or Do Until loop into a C# while header.
''' Match decides whether an undefined line is such a head. Parse splits off the condition tokens
''' and records whether an Until means the condition is negated. ToTargetLanguage builds the header
''' from both, so Parse must run before conversion.
''' </summary>
Public NotInheritable Class WhileLine
    Inherits AggregateLogicalLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsWhileLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Matches a line starting with While, or with Do followed by While or Until. "Do Until done"
    ''' matches, while a bare "Do" fails the two-token check.
    ''' </summary>
    Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then
                Return False
            End If
            If u.FirstLogicalToken.IsWhileToken() Then
                Return True
            End If
            If u.LogicalTokenCount < 2 Then
                Return False
            End If
            If u.FirstLogicalToken.IsDoToken() Then
                If u.SecondLogicalToken.IsWhileToken() OrElse u.SecondLogicalToken.IsUntilToken() Then
                    Return True
                End If
            End If
            Return False
        End Get
    End Property

    Public Property WhileCondition() As LogicalTokenCollection
        Get
            Return m_WhileCondition
        End Get
        Set(ByVal Value As LogicalTokenCollection)
            m_WhileCondition = Value
        End Set
    End Property

    Private m_WhileCondition As LogicalTokenCollection
    Private m_DoOppositeCondition As Boolean
    Protected Overrides Function Parse() As Boolean
        Me.WhileCondition = Nothing
        Me.m_DoOppositeCondition = False

        Dim startIndex As Integer
        ' The condition runs from the token after the first While through the last logical token,
        ' so "While x > 0" yields the tokens x > 0.
        startIndex = Me.IndexOfFirstTokenType(GetType(WhileToken))
        Dim lt As Token
        If startIndex <> -1 Then
            lt = Me.LastLogicalToken
            If IsNothing(lt) Then : Return False : End If
            Me.WhileCondition = New LogicalTokenCollection(Me.Tokens, startIndex + 1, lt.LogicalLineIndex)
            Return True
        Else
            ' Without a While, the first Until plays the same role and the condition is marked for
            ' negation.
            startIndex = Me.IndexOfFirstTokenType(GetType(UntilToken))
            If startIndex <> -1 Then
                lt = Me.LastLogicalToken
                If IsNothing(lt) Then : Return False : End If
                Me.WhileCondition = New LogicalTokenCollection(Me.Tokens, startIndex + 1, lt.LogicalLineIndex)
                Me.m_DoOppositeCondition = True
            End If
            Return True
        End If
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If Me.m_DoOppositeCondition Then
            ' A one-token condition is negated directly, so "Do Until done" becomes while (!done).
            ' Longer conditions get parentheses so the ! covers the whole expression, as in while
            ' (!( ... )).
            If Me.WhileCondition.ContentsCount = 1 Then
                Return "while (!" & Me.WhileCondition.ToTargetLanguage() & ")"
            Else
                Return "while (!(" & Me.WhileCondition.ToTargetLanguage() & "))"
            End If
        Else
            Return "while (" & Me.WhileCondition.ToTargetLanguage() & ")"
        End If
    End Function

    Public Overrides Function IsExitableLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Exit statements inside this loop are matched against ExitDoLine for a Do head, else
    ''' ExitWhileLine.
    ''' </summary>
    Public Overrides Function ExitLineType() As System.Type
        If FirstLogicalToken.IsDoToken Then Return GetType(ExitDoLine)
        Return GetType(ExitWhileLine)
    End Function


End Class
