Option Explicit On 

Imports System.Windows.Forms

'=========================================================================
' Class module for manipulating windows child controls into StatusBar panels.
'=========================================================================
Friend Class StatusBarChild

    ''' <summary>
    ''' Field order matches the Win32 RECT layout that SB_GETRECT fills. Reordering the fields would
    ''' scramble the returned edges.
    ''' </summary>
    Public Structure RECT
        Dim Left As Integer
        Dim Top As Integer
        Dim Right As Integer
        Dim Bottom As Integer
    End Structure

    Public ChildObject As Object
    Public StatusBar As StatusBar
    Public Panel As Short
    Public Margin As Integer    ' Margin between child and StatusBar edges.
    Public Const WM_USER As Long = &H400

    ''' <summary>
    ''' Worked out, &amp;H400 + 10 = &amp;H40A.
    ''' </summary>
    Public Const SB_GETRECT As Long = (WM_USER + 10)

    Public Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal msg As Integer, ByVal wParam As Integer, ByRef lParam As RECT) As Long

    ''' <summary>
    ''' obj is late-bound, so it must expose Parent, Visible, Left, Top, Width and Height.
    ''' intPanelNumber is a zero-based panel index.
    ''' </summary>
    Sub New(ByRef obj As Object, ByRef sb As StatusBar, Optional ByRef intPanelNumber As Short = 0, Optional ByVal intMargin As Integer = 2)

        ChildObject = obj
        StatusBar = sb
        Panel = intPanelNumber
        Margin = intMargin

        ' Set child's parent to the StatusBar.
        ChildObject.Parent = StatusBar

        ' Align the child.
        Resize()

        ' The child starts out invisible, so make sure it's visible.
        ChildObject.Visible = True

    End Sub

    ''' <summary>
    ''' Fits the child to the panel's rectangle, less Margin on each side. Call it again whenever
    ''' the panels change size. For example, rect 0,2,100,22 with Margin 2 gives Left 2, Top 4,
    ''' Width 96 and Height 16.
    ''' </summary>
    Public Sub Resize()

        Dim portion As RECT
        Dim returnValue As Long

        With portion

            ' Get the position of the selected StatusBar panel.
            Dim hnd As IntPtr = StatusBar.Handle
            ' SendMessage fills portion through its ByRef argument. The return value is not
            ' checked.
            returnValue = SendMessage(hnd.ToInt32, SB_GETRECT, Panel, portion)

            ' Can add Margins between the contained control and StatusBar Edge.
            ChildObject.Left = .Left + Margin
            ChildObject.Top = .Top + Margin
            ChildObject.Height = .Bottom - .Top - (2 * Margin)
            ChildObject.Width = .Right - .Left - (2 * Margin)

        End With

    End Sub
End Class
