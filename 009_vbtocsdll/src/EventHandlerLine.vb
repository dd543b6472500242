''' <summary>
''' Shared base for lines made of a keyword, an event and a handler. Parse splits the tokens after
''' the keyword at the first comma outside parentheses into EventNameTokens and DelegateTokens.
''' TargetLanguageEventHandler then builds the delegate construction that subclasses emit.
''' </summary>
Public MustInherit Class EventHandlerLine
Inherits NonAggregateLogicalLine

    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Private m_EventNameTokens As EventNameTokenCollection
    Public Property EventNameTokens() As EventNameTokenCollection
        Get
            Return m_EventNameTokens
        End Get
        Set(ByVal Value As EventNameTokenCollection)
            m_EventNameTokens = Value
        End Set
    End Property

    Private m_DelegateTokens As DelegateTokenCollection
    Public Property DelegateTokens() As DelegateTokenCollection
        Get
            Return m_DelegateTokens
        End Get
        Set(ByVal Value As DelegateTokenCollection)
            m_DelegateTokens = Value
        End Set
    End Property

    Protected Overrides Function Parse() As Boolean
        Dim firstCommaIndex As Integer = 0
        Dim ctr As Integer = 0
        Dim end1 As Token = LastLogicalToken
        Dim i As Integer
        If IsNothing(end1) Then Return False
        ' Parenthesis depth is counted, so a comma inside an argument list such as Item(1, 2) does
        ' not split the line.
        For i = SecondLogicalToken.LogicalLineIndex To end1.LogicalLineIndex
            Dim tok As Token = CType(Tokens(i), Token)
            If tok.IsLeftParenToken Then ctr += 1
            If tok.IsRightParenToken Then ctr -= 1
            If tok.IsCommaToken AndAlso ctr = 0 Then
                firstCommaIndex = i
                Exit For
            End If
        Next i
        ' Index 0 stands for no comma found; the whole remainder becomes the event name,
        ' DelegateTokens stays unset and Parse fails.
        If firstCommaIndex = 0 Then
            EventNameTokens = New EventNameTokenCollection(Tokens, SecondLogicalToken.LogicalLineIndex, end1.LogicalLineIndex)
            Return False
        End If
        EventNameTokens = New EventNameTokenCollection(Tokens, SecondLogicalToken.LogicalLineIndex, firstCommaIndex - 1)
        DelegateTokens = New DelegateTokenCollection(Tokens, firstCommaIndex + 1, end1.LogicalLineIndex)

        Return True
    End Function

    Protected Function TargetLanguageEventHandler() As String
        ' When the event name resolves to a definition, that definition builds the handler
        ' expression; otherwise a new System.EventHandler wrapping the converted delegate text is
        ' the fallback.
        Dim id As IIdentifierDefinition = EventNameTokens.Definition
        If Not IsNothing(id) Then
            Return id.TargetLanguageEventHandler(DelegateTokens, "")
        End If
        Return "new System.EventHandler(" & DelegateTokens.ToTargetLanguage("") & ")"
    End Function

End Class
