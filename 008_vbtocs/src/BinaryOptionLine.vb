' Abstract base for Option lines whose state is either on or off. The state is read from the
' line's tokens when the line is built from an UndefinedLine, and IsOff is simply the negation of
' IsOn.
Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic

Public MustInherit Class BinaryOptionLine : Inherits OptionLine
    Private m_IsOn As Boolean
    Protected Sub New()
        MyBase.New()
    End Sub
    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
        ' Any OnToken anywhere in the line sets IsOn. A line without one, including a line with no
        ' state keyword at all, is treated as off.
        If Me.Tokens.AnyTokenIs(GetType(OnToken)) Then
            Me.IsOn = True
        Else
            Me.IsOn = False
        End If

    End Sub
    Public Property IsOn() As Boolean
        Get
            Return m_IsOn
        End Get
        Set(ByVal Value As Boolean)
            m_IsOn = Value
        End Set
    End Property
    Public Function IsOff() As Boolean
        Return Not Me.IsOn
    End Function
End Class
