''' <summary>
''' Base for Option statements that are either on or off: the constructor sets IsOn when any token
''' is an On token and otherwise leaves it off, and IsOff is its negation.
''' </summary>
Public MustInherit Class BinaryOptionLine
    Inherits OptionLine

    Protected Sub New()
    End Sub

    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
        If Tokens.AnyTokenIs(GetType(OnToken)) Then
            IsOn = True
        Else
            IsOn = False
        End If
    End Sub

    Private m_IsOn As Boolean

    Public Property IsOn() As Boolean
        Get
            Return m_IsOn
        End Get
        Set(ByVal Value As Boolean)
            m_IsOn = Value
        End Set
    End Property

    Public Function IsOff() As Boolean
        Return Not IsOn
    End Function

End Class
