' Stands in for VbPowerPack.BlendPanel (VB Power Pack): a panel whose background is a gradient.

Public Class BlendPanel
    Inherits Panel

    Private m_Blend As BlendFill

    Public Sub New()
        SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer, True)
    End Sub

    Public Property Blend() As BlendFill
        Get
            Return m_Blend
        End Get
        Set(ByVal value As BlendFill)
            m_Blend = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        If m_Blend Is Nothing Then
            MyBase.OnPaintBackground(e)
        Else
            m_Blend.Fill(e.Graphics, ClientRectangle)
        End If
    End Sub
End Class
