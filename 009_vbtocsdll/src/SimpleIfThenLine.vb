''' <summary>
''' Handles a single-line If statement, one whose tokens do not end with Then. Parse takes the
''' condition between If and Then and notes whether an Else follows. ToTargetLanguage writes the if
''' header and then pulls in the following logical line as the body, adding the two lines after it
''' when there is an Else.
''' </summary>
Public NotInheritable Class SimpleIfThenLine
    Inherits NonAggregateLogicalLine

    Private m_IfExpression As LogicalTokenCollection
    Private m_ContainsElse As Boolean
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsSimpleIfThenLine() As Boolean
        Return True
    End Function

    Public Property ContainsElse() As Boolean
        Get
            Return m_ContainsElse
        End Get
        Set(ByVal Value As Boolean)
            m_ContainsElse = Value
        End Set
    End Property

    Public Property IfExpression() As LogicalTokenCollection
        Get
            Return m_IfExpression
        End Get
        Set(ByVal Value As LogicalTokenCollection)
            m_IfExpression = Value
        End Set
    End Property

    'IfThen Match
    Public Overloads Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount = 0 Then Return False
            Dim t1 As Token
            Dim t2 As Token
            t1 = u.FirstLogicalToken
            t2 = u.LastLogicalToken
            If IsNothing(t1) OrElse IsNothing(t2) Then Return False
            If Not t1.IsIfToken Then Return False
            ' A trailing Then marks a block If, so only lines that start with If and end with
            ' something else match.
            If Not t2.IsThenToken Then Return True
            Return False
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        IfExpression = Nothing

        Dim ifPos, thenPos As Integer
        ifPos = Me(GetType(IfToken), 0)
        If ifPos = -1 Then Return False

        thenPos = Me(GetType(ThenToken), 0)
        If thenPos = -1 Then Return False

        ' The condition is every token strictly between If and Then; for "If x Then y", with If at
        ' 0 and Then at 2, it is the single token at 1.
        IfExpression = New LogicalTokenCollection(Tokens, ifPos + 1, thenPos - 1)

        Dim elsePos As Integer
        elsePos = Me(GetType(ElseToken), 0)

        Dim endingPos As Integer
        Dim lastToken As Token
        lastToken = LastLogicalToken
        If IsNothing(lastToken) Then Return False
        If elsePos = -1 Then
            ContainsElse = False
            endingPos = lastToken.LogicalLineIndex
        Else
            ContainsElse = True
            endingPos = elsePos - 1
        End If

        Return True
    End Function

    'IfThen ToTargetLanguage
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String
        s = "if (" & Me.IfExpression.ToTargetLanguage & ") " & vbCrLf & _
                Me.NextLogicalLine.ToTargetLanguage
        ' With Else, the second and third lines after this one are appended in order after the
        ' body.
        If Me.ContainsElse Then
            s += vbCrLf & Me.NextLogicalLine.NextLogicalLine.ToTargetLanguage
            s += vbCrLf & Me.NextLogicalLine.NextLogicalLine.NextLogicalLine.ToTargetLanguage
        End If
        Return s
    End Function
End Class
