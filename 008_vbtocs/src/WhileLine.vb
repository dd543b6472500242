''' <summary>
''' Recognizes and converts loop header lines beginning with While, Do While or Do Until. Match
''' decides from the first one or two logical tokens. Parse takes the tokens after While or Until,
''' up to the last logical token, as the condition, and notes when Until means the condition must be
''' negated. ToTargetLanguage emits a while header from that. ExitLineType pairs the loop with Exit
''' Do or Exit While depending on its first token.
''' </summary>
Public NotInheritable Class WhileLine
    Inherits AggregateLogicalLine
    Private m_WhileCondition As LogicalTokenCollection
    ''' <summary>
    ''' True when the loop uses Until, so the emitted condition is negated.
    ''' </summary>
    Private m_DoOppositeCondition As Boolean

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Public Overrides Function IsWhileLine() As Boolean
        Return True
    End Function

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' Example: a bare "Do" has one token that is not While, so it fails the two-token
            ' check below and is not matched.
            If u.LogicalTokenCount < 1 Then Return False
            If u.FirstLogicalToken.IsWhileToken Then Return True
            If u.LogicalTokenCount < 2 Then Return False
            If u.FirstLogicalToken.IsDoToken Then
                If u.SecondLogicalToken.IsWhileToken OrElse u.SecondLogicalToken.IsUntilToken Then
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
    Protected Overrides Function Parse() As Boolean
        WhileCondition = Nothing
        m_DoOppositeCondition = False
        Dim index As Integer
        Dim lastToken As Token
        Dim whileIndex As Integer
        ' Index of the first While token, or -1 if none. While is checked before Until.
        whileIndex = Me(GetType(WhileToken), 0)
        If whileIndex <> -1 Then
            lastToken = LastLogicalToken
            If IsNothing(lastToken) Then Return False
            ' The condition runs from the token after While to the index of the last logical
            ' token.
            WhileCondition = New LogicalTokenCollection(Tokens, whileIndex + 1, lastToken.LogicalLineIndex)
            Return True
        End If
        ' An Until condition uses the same span but sets the negation flag.
        index = Me(GetType(UntilToken), 0)
        If index <> -1 Then
            lastToken = LastLogicalToken
            If IsNothing(lastToken) Then Return False
            WhileCondition = New LogicalTokenCollection(Tokens, index + 1, lastToken.LogicalLineIndex)
            m_DoOppositeCondition = True
        End If
        ' A line with neither While nor Until still parses successfully, leaving WhileCondition as
        ' Nothing.
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If m_DoOppositeCondition Then
            ' A one-token condition is negated directly, e.g. "Do Until done" gives "while
            ' (!done)". A longer condition is wrapped, "while (!(...))", so the negation covers
            ' the whole expression.
            If WhileCondition.ContentsCount = 1 Then
                Return "while (!" & WhileCondition.ToTargetLanguage & ")"
            Else

                Return "while (!(" & WhileCondition.ToTargetLanguage & "))"
            End If
        End If
        Return "while (" & WhileCondition.ToTargetLanguage & ")"
    End Function

    Public Overrides Function IsExitableLine() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Exit statements for this loop are matched against ExitDoLine for a Do head, else
    ''' ExitWhileLine.
    ''' </summary>
    Public Overrides Function ExitLineType() As System.Type
        If FirstLogicalToken.IsDoToken Then Return GetType(ExitDoLine)
        Return GetType(ExitWhileLine)
    End Function
End Class
