' Token that carries a text value in m_value alongside the position data kept by Token. The
' constructors either set only the value, take a logical line position plus a value, or copy the
' position, value and attribute flag from another token.
Option Strict On
Option Explicit On

Public Class ValueToken
    Inherits Token

    Protected m_value As String
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal s As String)

        Me.New()
        Value = s

    End Sub


    Public Overrides Function IsValueToken() As Boolean

        Return True

    End Function


    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
            ByVal logicalLineIndex As Integer, ByVal value As String, _
            ByVal isInAttribute As Boolean)

        ' The base constructor takes no value, so the value is stored afterwards.
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
        Me.Value = value

    End Sub


    Public Sub New(ByVal t As Token)

        Me.New(t.LogicalLineTokenCollection, t.LogicalLineIndex, t.Value, t.IsInAttribute)

    End Sub

    Public Overrides Property Value() As String

        Get

            Return m_value

        End Get

        Set(ByVal Value As String)

            m_value = Value

        End Set

    End Property
End Class
