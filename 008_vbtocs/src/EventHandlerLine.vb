''' <summary>
''' Base for handler statements of the form keyword event, delegate. It splits the tokens after the
''' keyword into the event name and the delegate expression.
''' </summary>
Public MustInherit Class EventHandlerLine
    Inherits NonAggregateLogicalLine

#Region " Private Instance Fields "
    Private m_EventNameTokens As EventNameTokenCollection
    Private m_DelegateTokens As DelegateTokenCollection
#End Region

    '-------------------------------------------------------------------------------
    Protected Sub New()
        MyBase.New()
    End Sub
    '-------------------------------------------------------------------------------
    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    '-------------------------------------------------------------------------------
    Public Property EventNameTokens() As EventNameTokenCollection
        Get
            Return m_EventNameTokens
        End Get
        Set(ByVal Value As EventNameTokenCollection)
            m_EventNameTokens = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------
    Public Property DelegateTokens() As DelegateTokenCollection
        Get
            Return m_DelegateTokens
        End Get
        Set(ByVal Value As DelegateTokenCollection)
            m_DelegateTokens = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------
    Protected Overrides Function Parse() As Boolean
        '  AddHandler EventNameTokens, AddressOf someClass.someMethod
        'The tricky part is telling where the comma between the event name and the 
        'delegate is. Remember, the event name might be fully or partially qualified 
        'with a full set of adjacent namespace prefixes. The event name might 
        'also contain parameterized generic instances also delimited by commas that
        'must be accounted for include e.g., int32, int16. Note that we may ignore
        'any commas imbedded in parentheses.

        'The basic approach I use is to hop along looking for commas until there is
        'one at level 0.
        Dim parenthesisCount As Integer = 0, firstLevel0Comma As Integer = 0

        Dim lastToken As Token = Me.LastLogicalToken
        If IsNothing(lastToken) Then Return False

        ' The scan starts after the keyword and splits only at a comma outside parentheses.
        ' Example: AddHandler x.E(Of A, B), AddressOf M splits at the second comma.
        For index As Integer = Me.SecondLogicalToken.LogicalLineIndex To lastToken.LogicalLineIndex
            Dim p As Token = CType(Me.Tokens(index), Token)
            If p.IsLeftParenToken Then parenthesisCount += 1
            If p.IsRightParenToken Then parenthesisCount -= 1
            If p.IsCommaToken AndAlso parenthesisCount = 0 Then
                firstLevel0Comma = index
                Exit For
            End If
        Next

        ' Zero means no split was found. A real split can't be at 0 because the scan starts at the
        ' second token. The rest of the line is still kept as the event name.
        If firstLevel0Comma = 0 Then 'did not find a comma?!
            Me.EventNameTokens = New EventNameTokenCollection(Me.Tokens, Me.SecondLogicalToken.LogicalLineIndex, lastToken.LogicalLineIndex)
            Return False
        End If

        Me.EventNameTokens = New EventNameTokenCollection(Me.Tokens, Me.SecondLogicalToken.LogicalLineIndex, firstLevel0Comma - 1)

        Me.DelegateTokens = New DelegateTokenCollection(Me.Tokens, firstLevel0Comma + 1, lastToken.LogicalLineIndex)
        Return True
    End Function
    '-------------------------------------------------------------------------------
    Protected Function TargetLanguageEventHandler() As String
        ' If the event's definition resolves, it builds the handler text. Otherwise the delegate
        ' text is wrapped in System.EventHandler.
        Dim definition As IIdentifierDefinition = Me.EventNameTokens.Definition
        If Not IsNothing(definition) Then
            Return definition.TargetLanguageEventHandler(Me.DelegateTokens, "")
        Else
            Return "new System.EventHandler(" & Me.DelegateTokens.ToTargetLanguage("") & ")"
        End If
    End Function
    '-------------------------------------------------------------------------------
End Class
