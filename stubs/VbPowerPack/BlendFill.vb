' Stands in for VbPowerPack.BlendFill and VbPowerPack.BlendStyle (VB Power Pack): a two-colour
' gradient, as BlendPanel and TaskFrame captions paint it.

Public Enum BlendStyle
    Horizontal
    Vertical
    ForwardDiagonal
    BackwardDiagonal
End Enum

Public Class BlendFill
    Private m_Style As BlendStyle
    Private m_StartColor As Color
    Private m_FinishColor As Color

    Public Sub New(ByVal style As BlendStyle, ByVal startColor As Color, ByVal finishColor As Color)
        m_Style = style
        m_StartColor = startColor
        m_FinishColor = finishColor
    End Sub

    Public ReadOnly Property Style() As BlendStyle
        Get
            Return m_Style
        End Get
    End Property

    Public ReadOnly Property StartColor() As Color
        Get
            Return m_StartColor
        End Get
    End Property

    Public ReadOnly Property FinishColor() As Color
        Get
            Return m_FinishColor
        End Get
    End Property

    ' Fills rect with the gradient from StartColor to FinishColor in the direction of Style.
    Public Sub Fill(ByVal g As Graphics, ByVal rect As Rectangle)
        If rect.Width <= 0 OrElse rect.Height <= 0 Then Exit Sub
        Using brush As New LinearGradientBrush(rect, m_StartColor, m_FinishColor, CType(m_Style, LinearGradientMode))
            g.FillRectangle(brush, rect)
        End Using
    End Sub
End Class
