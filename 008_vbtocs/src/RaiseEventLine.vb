' Parses a RaiseEvent statement into an event name and an optional argument list, and converts it
' into a null-checked call on the event's field. Match leaves out RaiseEvent lines whose parent is
' a custom event declaration. Parse must run before ToTargetLanguage because it fills EventName
' and Arguments. Each such line is also reported as a conversion problem.
Option Strict On
Option Explicit On


Public NotInheritable Class RaiseEventLine
    Inherits NonAggregateLogicalLine

    Private m_EventName As IdentifierReferenceToken
    Private m_Arguments As ArgumentCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Property Arguments() As ArgumentCollection
        Get
            Return m_Arguments
        End Get
        Set(ByVal Value As ArgumentCollection)
            m_Arguments = Value
        End Set
    End Property

    Public Property EventName() As IdentifierReferenceToken
        Get
            Return m_EventName
        End Get
        Set(ByVal Value As IdentifierReferenceToken)
            m_EventName = Value
        End Set
    End Property

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' A line with no parent or no tokens cannot be checked against the custom-event rule,
            ' so it is rejected.
            If u.Parent Is Nothing OrElse u.Tokens Is Nothing Then Return False

            If u.Tokens.AnyTokenIs(GetType(RaiseEventToken)) AndAlso (Not u.Parent.IsCustomEventLine()) Then Return True

            Return False
        End Get
    End Property

    Protected Overloads Overrides Function Parse() As Boolean
        ' The event name is the second logical token, after RaiseEvent. Arguments stays Nothing
        ' when there are no parentheses or they are empty.
        If LogicalTokenCount < 2 Then
            Return False
        End If

        EventName = New IdentifierReferenceToken(SecondLogicalToken)
        Arguments = Nothing

        Dim po As Integer = Me(GetType(LeftParenToken), 0)
        If po = -1 Then
            Return True
        End If
        ' The last right paren closes the list, so nested calls do not cut it short. In
        ' 'RaiseEvent Changed(a, f(b))', '(' is at 2, the last ')' is at 9, and the arguments span
        ' 3 to 8.
        Dim pe As Integer = Me.IndexOfLastTokenType(GetType(RightParenToken))
        If pe = -1 Then
            'error
            Return False
        End If

        ' Adjacent parens, as in 'RaiseEvent Done()', mean there are no arguments.
        If po = pe - 1 Then
            Return True
        End If

        Arguments = New ArgumentCollection(Tokens, po + 1, pe - 1)

        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim argList As String = ""
        If Not IsNothing(Arguments) Then
            argList = Arguments.ToTargetLanguage
        End If

        ' The field name is the event name plus 'Event'. For Changed this gives 'if (ChangedEvent
        ' != null)', then 'ChangedEvent(a, b);' in C# or 'ChangedEvent.Invoke(a, b);' for other
        ' targets.
        Dim eventVarName As String = EventName.ToTargetLanguage & "Event"
        Dim returnString As String = "if (" & eventVarName & " != null)"
        If TargetLanguage = TargetLanguageType.CSharp Then
            returnString = returnString & vbCrLf & eventVarName & "(" & argList & ");"
        Else
            returnString = returnString & vbCrLf & eventVarName & ".Invoke(" & argList & ");"
        End If

        Return returnString
    End Function

    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()

        InsertLineProblem(Me, ProblemTypes.Raise_Event, "")

    End Sub
End Class
