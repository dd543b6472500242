''' <summary>
''' Parses an Event declaration and expands it into an explicit event with a backing field. Parse
''' splits the line into modifiers, the name after Event, an optional parameter list, an optional As
''' delegate type and an optional Implements list. ToTargetLanguage writes a private field named
''' after the event plus Event, with add and remove code built on System.Delegate.Combine and
''' Remove. C# gets an event block, and J# gets add_ and remove_ methods. Without an As type, the
''' code uses a &lt;Name&gt;EventHandler delegate type.
''' </summary>
Public NotInheritable Class EventLine
    Inherits NonAggregateLogicalLine

#Region " Private Instance Fields "
    Private m_Name As EventNameToken
    Private m_Modifiers As ModifierTokenCollection
    ''' <summary>
    ''' Overrides the inherited Modifiers with this class's own field, which Parse fills from the
    ''' tokens before Event.
    ''' </summary>
    Public Overrides Property Modifiers() As ModifierTokenCollection
        Get
            Return m_Modifiers
        End Get
        Set(ByVal Value As ModifierTokenCollection)
            m_Modifiers = Value
        End Set
    End Property
    Private m_Arguments As ArgumentDefinitionCollection
    ''' <summary>
    ''' Delegate type taken from an As clause; when it is Nothing, the output uses a
    ''' &lt;Name&gt;EventHandler type instead.
    ''' </summary>
    Private m_Delegate As IdentifierReferenceToken
    ''' <summary>
    ''' Never set by Parse. ToTargetLanguage reads it to write the backing field as private static
    ''' instead of private.
    ''' </summary>
    Private m_MakeStatic As Boolean
#End Region

    '-------------------------------------------------------------------------------
    Public Sub New()
    End Sub
    '-------------------------------------------------------------------------------
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    '-------------------------------------------------------------------------------
    Public Overrides Function IsEventLine() As Boolean
        Return True
    End Function
    '-------------------------------------------------------------------------------
    Private _implements As ImplementsTokenCollection

    ''' <summary>
    ''' Interface events that this one implements, or Nothing when the line has no Implements
    ''' clause. A non-Nothing value forces public modifiers and suppresses the generated delegate
    ''' declaration.
    ''' </summary>
    Public Property [Implements]() As ImplementsTokenCollection
        Get
            Return Me._implements
        End Get
        Set(value As ImplementsTokenCollection)
            Me._implements = value
        End Set
    End Property
    '-------------------------------------------------------------------------------
    Public Property MakeStatic() As Boolean
        Get
            Return m_MakeStatic
        End Get
        Set(ByVal Value As Boolean)
            m_MakeStatic = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------
    Public Property [Delegate]() As IdentifierReferenceToken
        Get
            Return m_Delegate
        End Get
        Set(ByVal Value As IdentifierReferenceToken)
            m_Delegate = Value
        End Set
    End Property

    '-------------------------------------------------------------------------------
    Public Property Name() As EventNameToken
        Get
            Return m_Name
        End Get
        Set(ByVal Value As EventNameToken)
            m_Name = Value
        End Set
    End Property
    Public Property Arguments() As ArgumentDefinitionCollection
        Get
            Return m_Arguments
        End Get
        Set(ByVal Value As ArgumentDefinitionCollection)
            m_Arguments = Value
        End Set
    End Property

    '-------------------------------------------------------------------------------
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' Any Event keyword qualifies unless Custom also appears, so custom event blocks are
            ' not parsed by this line type.
            If u.Tokens.AnyTokenIs(GetType(EventToken)) AndAlso _
            Not u.Tokens.AnyTokenIs(GetType(CustomToken)) Then
                Return True
            Else : Return False
            End If
        End Get
    End Property
    '-------------------------------------------------------------------------------
    Protected Overrides Function Parse() As Boolean
        'Synposis:
        '  [attributes] [<modifier list>] Event <name> [(Of <type parameters>)]
        '     [(<parameter list>)] [As <typename>] [Implements <event list>]

        If LogicalTokenCount < 2 Then Return False

        'Get modifier list
        Dim eventIndex As Integer = Me(GetType(EventToken), 0)
        ' The modifiers are the tokens from the first logical token up to just before Event; the
        ' name is the next token after Event.
        Me.Modifiers = New ModifierTokenCollection(Me.Tokens, Me.FirstLogicalToken.LogicalLineIndex, eventIndex - 1)
        'Get name
        Me.Name = New EventNameToken(Me.Tokens.Contents(eventIndex + 1))
        'Get arguments
        Me.Arguments = Nothing
        ' Example: in "Public Event Changed(x As Integer)", Event is at 1, Changed at 2 and ( at
        ' 3, which is eventIndex + 2, so a parameter list is present.
        Dim leftParenIndex As Integer = Me(GetType(LeftParenToken), 0)
        ' A parameter list opens right after the name. A parenthesis elsewhere belongs to the As type.
        If leftParenIndex <> eventIndex + 2 Then leftParenIndex = -1
        Dim rightParenIndex As Integer = 0
        Dim hasEmptyArguments As Boolean = False
        If leftParenIndex <> -1 Then
            ' The closing parenthesis is the last one on the line, so parentheses inside parameter
            ' types stay within the range; without one the line fails. In the example, ) is at 7
            ' and the arguments span 4 to 6.
            rightParenIndex = Me.IndexOfLastTokenType(GetType(RightParenToken))
            If rightParenIndex = -1 Then Return False
            If leftParenIndex <> rightParenIndex - 1 Then
                Me.Arguments = New ArgumentDefinitionCollection(Me, leftParenIndex + 1, rightParenIndex - 1)
            Else
                ' Adjacent parentheses, as in Changed(), mean no parameters, and Arguments stays
                ' Nothing.
                hasEmptyArguments = True
            End If
        End If
        If Not hasEmptyArguments Then
            ' Only an As at or after the closing parenthesis names the delegate type, which keeps
            ' the As clauses of parameters out. With no list, rightParenIndex is 0, so any As
            ' counts, as in "Event Changed As ChangedHandler".
            Dim asIndex As Integer = Me.IndexOfLastTokenType(GetType(AsToken))
            If asIndex <> -1 AndAlso asIndex >= rightParenIndex Then
                ' A trailing As with no type after it is a parse failure.
                If asIndex = Me.LastLogicalTokenIndex Then Return False
                Me.Delegate = CType(Me.Tokens.Token(asIndex + 1), IdentifierReferenceToken)
            End If
        End If

        ' Without an Implements keyword, parsing is complete and Implements stays Nothing.
        Dim implementsIndex As Integer = Me.IndexOfLastTokenType(GetType(ImplementsToken))
        If implementsIndex = -1 Then Return True
        If implementsIndex = Me.Tokens.ContentsCount - 1 Then Return False

        Me._implements = New ImplementsTokenCollection

        ' Walks every logical token after Implements and keeps only identifier references, so the
        ' commas in a list such as I1.E, I2.E are skipped. Each kept token is detached with
        ' RemoveFromIdentifierReferenceTokens after it is added.
        Dim currentToken As Token = Me.Tokens.Token(implementsIndex + 1)
        While currentToken IsNot Nothing
            If currentToken.IsIdentifierReferenceToken Then
                Dim t As IdentifierReferenceToken = CType(currentToken, IdentifierReferenceToken)
                Me.Implements.Add(t)
                t.RemoveFromIdentifierReferenceTokens()
            End If
            currentToken = currentToken.NextLogicalToken
        End While

        Return True
    End Function
    '-------------------------------------------------------------------------------
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim argumentsText As String = ""
        If Not IsNothing(Me.Arguments) Then _
        argumentsText = Me.Arguments.ToTargetLanguage("")

        Dim modifiersText As String = ""

        ' An event that implements an interface member is made public, matching C#'s requirement
        ' that implicit interface implementations be public. This runs before the modifier text is
        ' built so that the change takes effect.
        If Me.Implements IsNot Nothing Then
            Me.Modifiers.ForcePublic()
        End If

        If Not IsNothing(Me.Modifiers) Then _
        modifiersText = Me.Modifiers.ToTargetLanguage("")
        Dim eventName As String = Me.Name.ToTargetLanguage("")
        Dim result As String = ""

        ' With no As type, the event uses a delegate type named <Name>EventHandler. That type is
        ' declared here only when there is no Implements list; with one, the output refers to the
        ' name without declaring it.
        If Me.Delegate Is Nothing Then
            If Me.Implements Is Nothing Then
                If TargetLanguage = TargetLanguageType.JSharp Then
                    result = "/** @delegate */" & vbCrLf
                End If
                result &= modifiersText & " delegate void " & eventName & "EventHandler(" & argumentsText & ");" & vbCrLf
            End If
            If Me.MakeStatic Then
                result &= "private static "
            Else : result &= "private "
            End If
            result &= eventName & "EventHandler " & eventName & "Event;" & vbCrLf & vbCrLf

            ' C# gets one event block whose add and remove accessors share the braces written
            ' below; J# gets separate add_ and remove_ methods marked with @event comments.
            If TargetLanguage = TargetLanguageType.CSharp Then
                result &= modifiersText & " event " & eventName & "EventHandler " & eventName & vbCrLf
                result &= "{" & vbCrLf
                result &= "add" & vbCrLf
            Else
                result &= "/** @event */" & vbCrLf
                result &= modifiersText & " void add_" & eventName & "(" & eventName & "EventHandler value)"
            End If

            result &= "{" & vbCrLf
            ' Subscription combines the new handler into the backing field. The cast is needed
            ' because Delegate.Combine returns the base Delegate type.
            result &= eventName & "Event = (" & eventName & "EventHandler) System.Delegate.Combine(" & eventName & "Event, value);" & vbCrLf
            result &= "}" & vbCrLf

            If TargetLanguage = TargetLanguageType.CSharp Then
                result &= "remove" & vbCrLf
            Else
                result &= "/** @event */" & vbCrLf
                result &= modifiersText & " void remove_" & eventName & "(" & eventName & "EventHandler value)"
            End If

            result &= "{" & vbCrLf
            ' Removal mirrors Combine with Delegate.Remove, which can leave the field null once
            ' the last handler is gone.
            result &= eventName & "Event = (" & eventName & "EventHandler) System.Delegate.Remove(" & eventName & "Event, value);" & vbCrLf
            result &= "}" & vbCrLf
            If TargetLanguage = TargetLanguageType.CSharp Then
                result &= "}" & vbCrLf
            End If
        Else
            ' With an As type the same layout is written, but the field, the accessor parameters
            ' and the casts all use the declared delegate type, and no delegate declaration is
            ' emitted.
            If TargetLanguage = TargetLanguageType.JSharp Then
                result = "/** @delegate */" & vbCrLf
            End If
            If Me.MakeStatic Then
                result &= "private static "
            Else : result &= "private "
            End If

            result &= Me.Delegate.ToTargetLanguage("") & " " & eventName & "Event;" & vbCrLf

            If TargetLanguage = TargetLanguageType.CSharp Then
                result &= modifiersText & " event " & Me.Delegate.ToTargetLanguage("") & " " & eventName & vbCrLf
                result &= "{" & vbCrLf
                result &= "add" & vbCrLf
            Else
                result &= "/** @event */" & vbCrLf
                result &= modifiersText & " void add_" & eventName & "(" & Me.Delegate.ToTargetLanguage("") & " value)"
            End If

            result &= "{" & vbCrLf
            result &= eventName & "Event = (" & Me.Delegate.ToTargetLanguage("") & ") System.Delegate.Combine(" & eventName & "Event, value);" & vbCrLf
            result &= "}" & vbCrLf

            If TargetLanguage = TargetLanguageType.CSharp Then
                result &= "remove" & vbCrLf
            Else
                result &= "/** @event */" & vbCrLf
                result &= modifiersText & " void remove_" & eventName & "(" & Me.Delegate.ToTargetLanguage("") & " value)"
            End If

            result &= "{" & vbCrLf
            result &= eventName & "Event = (" & Me.Delegate.ToTargetLanguage("") & ") System.Delegate.Remove(" & eventName & "Event, value);" & vbCrLf
            result &= "}" & vbCrLf

            If TargetLanguage = TargetLanguageType.CSharp Then
                result &= "}" & vbCrLf
            End If
        End If

        Return result
    End Function
    '-------------------------------------------------------------------------------
    Public Overrides Sub InsertVBCodeProblems()
        ' Every event line is reported as an event declaration problem. Each untyped parameter
        ' then adds an Untyped_Argument problem whose description includes the parameter name.
        MyBase.InsertVBCodeProblems()
        InsertLineProblem(Me, ProblemTypes.Event_Declaration, "")

        If Me.Arguments Is Nothing Then Return

        For Each a As ArgumentDefinition In Me.Arguments.Contents
            If a.IsUntyped Then _
            InsertLineProblem(Me, ProblemTypes.Untyped_Argument, _
                SubstituteLongDescription(ProblemTypes.Untyped_Argument, a.Name.Value))
        Next
    End Sub
    '-------------------------------------------------------------------------------
End Class
