' Turns a VB RaiseEvent statement into a C# null-checked call on the event's delegate field. Match
' accepts a line that contains RaiseEvent unless its parent is a custom event line. Parse fills
' EventName and Arguments, and ToTargetLanguage reads both, so Parse must run first. Every such
' line also gets a Raise_Event problem.
Option Strict Off
Option Explicit On
Public NotInheritable Class RaiseEventLine
	Inherits NonAggregateLogicalLine
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	' begin property group data
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	
	Private m_EventName As IdentifierReferenceToken
    ''' <summary>
    ''' Stays Nothing when the statement has no parentheses or empty ones; ToTargetLanguage then
    ''' emits an empty argument list.
    ''' </summary>
    Private m_Arguments As ArgumentCollection

    Public Sub New()

        ' Empty constructor
        '###############################################################################
        MyBase.New()

    End Sub

    Public Sub New(ByVal ul As UndefinedLine)

        ' base line does most of the work
        '###############################################################################
        MyBase.New(ul)

    End Sub

    Public Property Arguments() As ArgumentCollection
        '###############################################################################
        Get
            Return m_Arguments
        End Get
        Set(ByVal Value As ArgumentCollection)
            m_Arguments = Value
        End Set
    End Property

    Public Property EventName() As IdentifierReferenceToken
        '###############################################################################
        Get
            Return m_EventName
        End Get
        Set(ByVal Value As IdentifierReferenceToken)
            m_EventName = Value
        End Set
    End Property
	
	' end property group data
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	' begin property group Match
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	
	Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			
			' is this a raise event line?
			' must precede PropertyDeclarationLine
			'###############################################################################
            If (u.Parent Is Nothing) OrElse (u.Tokens Is Nothing) Then
                Return False
            End If
            ' Parent and Tokens were both checked for Nothing just above, so they can be
            ' dereferenced here. A RaiseEvent whose parent is a custom event line is not matched
            ' by this class.
            If u.Tokens.AnyTokenIs(GetType(RaiseEventToken)) AndAlso (Not (u.Parent.IsCustomEventLine)) Then
                Return True
            End If
            Return False
		End Get
	End Property
	' end property group Match
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	' begin property group virtual methods
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	
    Protected Overrides Function Parse() As Boolean

        ' Assume the LogicalLine is well-formed, parse out the
        '   various components, Return True if successful.
        '###############################################################################
        Dim LeftParenPos As Integer
        Dim RightParenPos As Integer

        ' The event name is the token right after RaiseEvent, so a line with fewer than two tokens
        ' cannot be parsed.
        If LogicalTokenCount < 2 Then
            Return False
        End If

        EventName = New IdentifierReferenceToken(SecondLogicalToken)
        ' Cleared first, so a statement without parentheses or with empty ones ends up with no
        ' arguments.
        Arguments = Nothing

        LeftParenPos = Me(GetType(LeftParenToken), 0)
        If LeftParenPos = -1 Then
            Return True
        End If

        ' Uses the last right parenthesis, not a matched one, so nested calls stay inside the
        ' argument span. For "RaiseEvent Changed(Foo(1), 2)", the left paren is at index 2 and the
        ' last right paren at 9, so the arguments are tokens 3 through 8.
        RightParenPos = IndexOfLastTokenType(GetType(RightParenToken))
        If RightParenPos = -1 Then
            'No matching right paren
            Return False
        End If

        ' Adjacent parentheses, as in "RaiseEvent Changed()", leave Arguments as Nothing.
        If LeftParenPos = RightParenPos - 1 Then
            'Null argument list, no action
            Return True
        End If

        ' Assign the target arguments
        Arguments = New ArgumentCollection(Tokens, LeftParenPos + 1, RightParenPos - 1)

        Return True

    End Function

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        '###############################################################################
        Dim argumentString As String
        Dim eventDelegate As String

        argumentString = ""
        If Not IsNothing(Arguments) Then
            argumentString = Arguments.ToTargetLanguage()
        End If

        ' The delegate field name is the event name plus "Event": Changed becomes ChangedEvent.
        ' The output is "if (ChangedEvent != null)", then on the next line "ChangedEvent(args);"
        ' for C#, or "ChangedEvent.Invoke(args);" for the other target.
        eventDelegate = EventName.ToTargetLanguage() & "Event"


        ToTargetLanguage = "if (" & eventDelegate & " != null)"

        If TargetLanguage = TargetLanguageType.CSharp Then
            ToTargetLanguage = ToTargetLanguage & vbNewLine & eventDelegate & "(" & argumentString & ");"
        Else
            ToTargetLanguage = ToTargetLanguage & vbNewLine & eventDelegate & ".Invoke(" & argumentString & ");"
        End If

    End Function
	' end property group virtual methods
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Public Overrides Sub InsertVBCodeProblems()
        'RaiseEvent is unsupported in C#. 

        ' LogicalLine
        MyBase.InsertVBCodeProblems()

        ' Runs for every RaiseEvent line after the base problems, with an empty string as the
        ' description text.
        InsertLineProblem(Me, vbtocsdll.ModProblemTypes.ProblemTypes.Raise_Event, "")

    End Sub

End Class
