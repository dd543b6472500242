''' <summary>
''' Represents a logical line that opens a Do loop. Match accepts an undefined line only when its
''' first logical token is Do and the lookups for While and Until tokens both return -1. Parse
''' resets UntilCondition and fails when there is no last logical token. If an Until token is found,
''' Parse fills UntilCondition with the tokens from just after Until through the last token. The
''' line always translates to do, is exitable, and pairs with ExitDoLine.
''' </summary>
Public NotInheritable Class DoLine
    Inherits AggregateLogicalLine

    Private m_UntilCondition As LogicalTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Public Shared Shadows ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then Return False
            If Not u.FirstLogicalToken.IsDoToken() Then Return False

            If u(GetType(WhileToken), 0) <> -1 Then Return False
            If u(GetType(UntilToken), 0) <> -1 Then Return False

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
        Dim t As Token
        Dim i As Integer
        UntilCondition = Nothing
        t = Me.LastLogicalToken
        If IsNothing(t) Then Return False

        i = Me(GetType(UntilToken), 0)
        If i <> -1 Then
            UntilCondition = New LogicalTokenCollection(Me.Tokens, i + 1, t.LogicalLineIndex)
        End If
        Return True
    End Function
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "do"
    End Function

    Public Overrides Function IsExitableLine() As Boolean
        Return True
    End Function

    Public Overrides Function ExitLineType() As System.Type
        Return GetType(ExitDoLine)
    End Function
End Class
