''' <summary>
''' Opening line of a bare Do loop. Match accepts lines that start with Do and contain neither While
''' nor Until, which leaves the conditioned forms to other line types. The line converts to the do
''' keyword, and as an exitable line it pairs with ExitDoLine.
''' </summary>
Public NotInheritable Class DoLine
    Inherits AggregateLogicalLine


    ''' <summary>
    ''' Filled only when the line contains Until. Lines accepted by Match never do, so for them this
    ''' stays Nothing.
    ''' </summary>
    Private m_UntilCondition As LogicalTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then Return False
            If Not u.FirstLogicalToken.IsDoToken Then Return False
            If u(GetType(WhileToken)) <> -1 OrElse u(GetType(UntilToken)) <> -1 Then Return False
            Return True
        End Get
    End Property

    Public Property UntilCondition() As LogicalTokenCollection
        Get
            Return m_UntilCondition
        End Get
        Set(ByVal Value As LogicalTokenCollection)
            m_UntilCondition = Value
        End Set
    End Property

    Public Overrides Function IsDoLine() As Boolean
        Return True
    End Function

    Protected Overrides Function Parse() As Boolean
        UntilCondition = Nothing
        Dim lastToken As Token = LastLogicalToken
        If IsNothing(lastToken) Then Return False
        ' The condition runs from just after Until to the last logical token.
        Dim untilTokenIndex As Integer = IndexOfFirstTokenType(GetType(UntilToken))
        If untilTokenIndex <> -1 Then
            UntilCondition = New LogicalTokenCollection(tokens, untilTokenIndex + 1, lastToken.LogicalLineIndex)
        End If
        Return True
    End Function

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Writes only the keyword; no loop condition is emitted from this line.
        Return "do"
    End Function

    Public Overrides Function IsExitableLine() As Boolean
        Return True
    End Function

    Public Overrides Function ExitLineType() As System.Type
        Return GetType(ExitDoLine)
    End Function

End Class
