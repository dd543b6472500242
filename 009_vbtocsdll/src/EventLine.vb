' Converts a VB Event declaration into a C# or J# event with an explicit backing field and add and
' remove code. Match accepts lines that contain an Event keyword but no Custom keyword. Parse
' fills Modifiers, Name, Arguments, Delegate and Implements from token positions, and
' ToTargetLanguage reads them to build the text. Without an As type, a NameEventHandler delegate
' type is declared from the argument list, unless the event implements an interface member.
' MakeStatic is set from outside this class and makes the backing field static.
Option Strict On
Option Explicit On 

Public NotInheritable Class EventLine
Inherits NonAggregateLogicalLine

    Private m_Name As EventNameToken
    Private m_Modifiers As ModifierTokenCollection
    Private m_Arguments As ArgumentDefinitionCollection
    Private m_Delegate As IdentifierReferenceToken
    Private m_MakeStatic As Boolean

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsEventLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Set only when an Implements clause is present; ToTargetLanguage then forces the modifiers to
    ''' public and declares no delegate type.
    ''' </summary>
    Public Property [Implements]() As ImplementsTokenCollection

    Public Property MakeStatic() As Boolean
        Get
            Return m_MakeStatic
        End Get
        Set(ByVal Value As Boolean)
            m_MakeStatic = Value
        End Set
    End Property

    ''' <summary>
    ''' The type named after As; it stays Nothing when the event gives its own argument list
    ''' instead.
    ''' </summary>
    Public Property [Delegate]() As IdentifierReferenceToken
        Get
            Return m_Delegate
        End Get
        Set(ByVal Value As IdentifierReferenceToken)
            m_Delegate = Value
        End Set
    End Property

    Public Property Name() As EventNameToken
        Get
            Return m_Name
        End Get
        Set(ByVal Value As EventNameToken)
            m_Name = Value
        End Set
    End Property

    Public Overrides Property Modifiers() As ModifierTokenCollection
        Get
            Return m_Modifiers
        End Get
        Set(ByVal Value As ModifierTokenCollection)
            m_Modifiers = Value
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

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.Tokens.AnyTokenIs(GetType(EventToken)) AndAlso Not u.Tokens.AnyTokenIs(GetType(CustomToken)) Then Return True
            Return False
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        ' Fewer than two tokens cannot hold both the Event keyword and a name.
        If LogicalTokenCount < 2 Then Return False

        Dim asPos As Integer
        Dim leftParenPos As Integer
        Dim rightParenPos As Integer
        Dim implementsPos As Integer
        Dim eventTokenPos As Integer = IndexOfFirstTokenType(GetType(EventToken), 0)
        ' Everything before the Event keyword, such as Public Shared, is the modifier list, and
        ' the token right after the keyword is taken as the name.
        Modifiers = New ModifierTokenCollection(Tokens, FirstLogicalToken.LogicalLineIndex, eventTokenPos - 1)
        Name = New EventNameToken(Tokens.Token(eventTokenPos + 1))

        Arguments = Nothing
        ' The argument list spans from a "(" right after the name to the last ")"; a parenthesis
        ' elsewhere belongs to the As type. Empty parentheses skip the As check and go straight
        ' to Implements.
        leftParenPos = IndexOfFirstTokenType(GetType(LeftParenToken), 0)
        If leftParenPos <> eventTokenPos + 2 Then leftParenPos = -1
        rightParenPos = 0
        If leftParenPos <> -1 Then
            rightParenPos = IndexOfLastTokenType(GetType(RightParenToken))
            ' A ( after the name with no ) anywhere on the line fails the parse.
            If rightParenPos = -1 Then Return False
            If leftParenPos = rightParenPos - 1 Then GoTo GetImplements
            ' Arguments are the tokens strictly between the parentheses, with this line as their
            ' owner.
            Arguments = New ArgumentDefinitionCollection(Me, leftParenPos + 1, rightParenPos - 1)
        End If

        asPos = IndexOfLastTokenType(GetType(AsToken))
        ' Only an As at or after the closing parenthesis names the delegate type, so ByVal x As
        ' Integer inside the arguments is ignored; with no arguments rightParenPos is 0 and any As
        ' qualifies.
        If asPos <> -1 AndAlso asPos >= rightParenPos Then
            ' An As with nothing after it fails; otherwise the following token is cast to
            ' IdentifierReferenceToken and kept as the delegate type.
            If asPos = LastLogicalTokenIndex Then Return False
            Me.Delegate = CType(Tokens.Token(asPos + 1), IdentifierReferenceToken)
        End If

GetImplements:
        implementsPos = IndexOfLastTokenType(GetType(ImplementsToken))
        If implementsPos = -1 Then Return True
        ' Implements as the final token has nothing to implement, so the parse fails.
        If implementsPos = Tokens.ContentsCount - 1 Then Return False

        Me.Implements = New ImplementsTokenCollection
        Dim t As Token = Tokens.Token(implementsPos + 1)
        ' Every identifier reference after Implements, up to the end of the logical line, is
        ' collected into Implements and taken out of the identifier reference tokens.
        Do Until t Is Nothing
            If t.IsIdentifierReferenceToken Then
                Dim i As IdentifierReferenceToken = CType(t, IdentifierReferenceToken)
                Me.Implements.Add(i)
                i.RemoveFromIdentifierReferenceTokens()
            End If
            t = t.NextLogicalToken
        Loop
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim argumentsText As String = ""
        Dim modifiersText As String = ""
        Dim eventName As String
        Dim ret As String = ""
        If Not IsNothing(Arguments) Then
            argumentsText = Arguments.ToTargetLanguage("")
        End If
        ' An implementing event is made public before the modifier text is read; this relies on
        ' Modifiers, which Parse always sets once the token count check passes.
        If Me.Implements IsNot Nothing Then Modifiers.ForcePublic()
        If Not IsNothing(Me.Modifiers) Then
            modifiersText = Me.Modifiers.ToTargetLanguage("")
        End If
        eventName = Me.Name.ToTargetLanguage("")
        ' Both branches emit the same shape: a private backing field NameEvent, then add and
        ' remove bodies that use System.Delegate.Combine and Remove and cast the result back to
        ' the handler type. Without an As type the handler type is NameEventHandler; with one, it
        ' is the As type's converted text.
        If Me.Delegate Is Nothing Then
            If Me.Implements Is Nothing Then
                If TargetLanguage = TargetLanguageType.JSharp Then
                    ret = "/** @delegate */" & vbCrLf
                End If
                ret &= modifiersText & " delegate void " & eventName & "EventHandler(" & argumentsText & ");" & vbCrLf
            End If
            If MakeStatic Then
                ret &= "private static "
            Else
                ret &= "private "
            End If
            ret &= eventName & "EventHandler " & eventName & "Event;" & vbCrLf & vbCrLf

            If TargetLanguage = TargetLanguageType.CSharp Then
                ret &= modifiersText & " event " & eventName & "EventHandler " & eventName & vbCrLf
                ret &= "{" & vbCrLf
            End If
            If TargetLanguage = TargetLanguageType.CSharp Then
                ret &= "add" & vbCrLf
            Else
                ret &= "/** @event */" & vbCrLf
                ret &= modifiersText & " void add_" & eventName & "(" & eventName & "EventHandler value)"
            End If
            ret &= "{" & vbCrLf
            ret &= eventName & "Event = (" & eventName & "EventHandler) System.Delegate.Combine(" & eventName & "Event, value);" & vbCrLf
            ret &= "}" & vbCrLf
            If TargetLanguage = TargetLanguageType.CSharp Then
                ret &= "remove" & vbCrLf
            Else
                ret &= "/** @event */" & vbCrLf
                ret &= modifiersText & " void remove_" & eventName & "(" & eventName & "EventHandler value)"
            End If
            ret &= "{" & vbCrLf
            ret &= eventName & "Event = (" & eventName & "EventHandler) System.Delegate.Remove(" & eventName & "Event, value);" & vbCrLf
            ret &= "}" & vbCrLf
            If TargetLanguage = TargetLanguageType.CSharp Then
                ret &= "}" & vbCrLf
            End If
        Else
            If MakeStatic Then
                ret &= "private static "
            Else
                ret &= "private "
            End If
            ret &= Me.Delegate.ToTargetLanguage("") & " " & eventName & "Event;" & vbCrLf

            If TargetLanguage = TargetLanguageType.CSharp Then
                ret &= modifiersText & " event " & Me.Delegate.ToTargetLanguage("") & " " & eventName & vbCrLf
                ret &= "{" & vbCrLf
            End If
            If TargetLanguage = TargetLanguageType.CSharp Then
                ret &= "add" & vbCrLf
            Else
                ret &= "/** @event */" & vbCrLf
                ret &= modifiersText & " void add_" & eventName & "(" & Me.Delegate.ToTargetLanguage("") & " value)"
            End If
            ret &= "{" & vbCrLf
            ret &= eventName & "Event = (" & Me.Delegate.ToTargetLanguage("") & ") System.Delegate.Combine(" & eventName & "Event, value);" & vbCrLf
            ret &= "}" & vbCrLf
            If TargetLanguage = TargetLanguageType.CSharp Then
                ret &= "remove" & vbCrLf
            Else
                ret &= "/** @event */" & vbCrLf
                ret &= modifiersText & " void remove_" & eventName & "(" & Me.Delegate.ToTargetLanguage("") & " value)"
            End If
            ret &= "{" & vbCrLf
            ret &= eventName & "Event = (" & Me.Delegate.ToTargetLanguage("") & ") System.Delegate.Remove(" & eventName & "Event, value);" & vbCrLf
            ret &= "}" & vbCrLf
            If TargetLanguage = TargetLanguageType.CSharp Then
                ret &= "}" & vbCrLf
            End If
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Besides the general Event_Declaration problem, each argument without an As type adds an
    ''' Untyped_Argument problem that names that argument.
    ''' </summary>
    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()
        InsertLineProblem(Me, ProblemTypes.Event_Declaration, "")
        If Arguments Is Nothing Then Return
        Dim ad As ArgumentDefinition
        For Each ad In Arguments.Contents
            If ad.IsUntyped Then
                InsertLineProblem(Me, ProblemTypes.Untyped_Argument, SubstituteLongDescription(ProblemTypes.Untyped_Argument, ad.Name.Value))
            End If
        Next
    End Sub

End Class
