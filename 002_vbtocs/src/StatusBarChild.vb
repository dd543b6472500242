' Places a control inside one panel of a Windows Forms StatusBar, sized to fill that panel less a
' margin on every side. The constructor reparents the object to the status bar, positions it
' through Resize and then shows it. Resize is public, so it can be rerun when the panel's geometry
' changes.
Option Explicit On 
'from MSDN Knowledgebase article; do not know ID
Class StatusBarChild
    Public Structure RECT
        Dim Left, Top, Right, Bottom As Integer
    End Structure

    Public Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal msg As Integer, ByVal wParam As Integer, ByRef lParam As RECT) As Long

    Public Const WM_USER As Long = &H400
    ''' <summary>
    ''' The status bar message that asks for one panel's bounding rectangle (WM_USER + 10, that is
    ''' &amp;H40A).
    ''' </summary>
    Public Const SB_GETRECT As Long = (WM_USER + 10)

    Public ChildObject As Object

    Public StatusBar As System.Windows.Forms.StatusBar
    Public Panel As Short
    Public Margin As Integer

    Public Sub New(ByRef obj As Object, ByRef sb As System.Windows.Forms.StatusBar, Optional ByRef intPanelNumber As Short = 0, Optional ByVal intMargin As Integer = 2)
        ChildObject = obj
        StatusBar = sb
        Panel = intPanelNumber
        Margin = intMargin

        ChildObject.Parent = StatusBar
        Resize()
        ChildObject.Visible = True
    End Sub

    Public Sub Resize()
        Dim r As RECT
        ' wParam is the zero-based panel index. The control fills r with that panel's rectangle in
        ' the status bar's client coordinates, which is also the child's coordinate space once it
        ' is parented there.
        SendMessage(StatusBar.Handle.ToInt32, SB_GETRECT, Panel, r)

        With ChildObject
            .Left = r.Left + Margin
            .Top = r.Top + Margin
            ' With panel rect 0,2,100,22 and margin 2, the child gets Left 2, Top 4, Height 16,
            ' Width 96.
            .Height = r.Bottom - r.Top - (2 * Margin)
            .Width = r.Right - r.Left - (2 * Margin)
        End With
    End Sub
End Class
