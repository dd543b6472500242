' Stands in for vbWindowsUI.VSNetMenuProvider (vbWindowsUI library): draws owner-drawn menu items
' in the Visual Studio .NET style - text, shortcut text and an image from its ImageList.

Public Class VSNetMenuProvider
    Inherits Component

    Private Const ImageColumnWidth As Integer = 24
    Private Const TextGap As Integer = 8
    Private Const ShortcutGap As Integer = 24

    Private m_ImageList As ImageList
    Private ReadOnly m_ImageIndexes As New Dictionary(Of MenuItem, Integer)

    ' Items that a provider draws; and items hooked by Hook(Form), drawn without images until Unhook.
    Private Shared ReadOnly s_ProviderItems As New HashSet(Of MenuItem)
    Private Shared ReadOnly s_HookedItems As New List(Of MenuItem)
    Private Shared ReadOnly s_Plain As New VSNetMenuProvider(New Container)

    Public Sub New(ByVal container As IContainer)
        container.Add(Me)
    End Sub

    Public Property ImageList() As ImageList
        Get
            Return m_ImageList
        End Get
        Set(ByVal value As ImageList)
            m_ImageList = value
        End Set
    End Property

    ' Gives the item its image (-1: none) and has this provider draw it.
    Public Sub SetImageIndex(ByVal item As MenuItem, ByVal index As Integer)
        If Not m_ImageIndexes.ContainsKey(item) Then
            AddHandler item.MeasureItem, AddressOf MeasureItem
            AddHandler item.DrawItem, AddressOf DrawItem
            s_ProviderItems.Add(item)
        End If
        m_ImageIndexes(item) = index
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            For Each item As MenuItem In m_ImageIndexes.Keys
                s_ProviderItems.Remove(item)
            Next
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Function GetImageIndex(ByVal item As MenuItem) As Integer
        Dim index As Integer
        If m_ImageIndexes.TryGetValue(item, index) Then Return index
        Return -1
    End Function

    ' Draws the owner-drawn items of the form's main menu and context menus that no provider draws.
    Public Shared Sub Hook(ByVal form As Form)
        If form.Menu IsNot Nothing Then HookItems(form.Menu.MenuItems)
        HookContextMenus(form)
    End Sub

    Private Shared Sub HookContextMenus(ByVal parent As Control)
        If parent.ContextMenu IsNot Nothing Then HookItems(parent.ContextMenu.MenuItems)
        For Each child As Control In parent.Controls
            HookContextMenus(child)
        Next
    End Sub

    Private Shared Sub HookItems(ByVal items As Menu.MenuItemCollection)
        For Each item As MenuItem In items
            If item.OwnerDraw AndAlso Not s_ProviderItems.Contains(item) AndAlso Not s_HookedItems.Contains(item) Then
                s_HookedItems.Add(item)
                AddHandler item.MeasureItem, AddressOf s_Plain.MeasureItem
                AddHandler item.DrawItem, AddressOf s_Plain.DrawItem
            End If
            HookItems(item.MenuItems)
        Next
    End Sub

    ' Releases the items that Hook took.
    Public Shared Sub Unhook()
        For Each item As MenuItem In s_HookedItems
            RemoveHandler item.MeasureItem, AddressOf s_Plain.MeasureItem
            RemoveHandler item.DrawItem, AddressOf s_Plain.DrawItem
        Next
        s_HookedItems.Clear()
    End Sub

    Private Shared Function IsTopLevel(ByVal item As MenuItem) As Boolean
        Return TypeOf item.Parent Is MainMenu
    End Function

    Private Shared Function ShortcutText(ByVal item As MenuItem) As String
        If Not item.ShowShortcut OrElse item.Shortcut = Shortcut.None Then Return ""
        Return TypeDescriptor.GetConverter(GetType(Keys)).ConvertToString(CType(item.Shortcut, Keys))
    End Function

    Private Sub MeasureItem(ByVal sender As Object, ByVal e As MeasureItemEventArgs)
        Dim item As MenuItem = CType(sender, MenuItem)
        Dim font As Font = SystemInformation.MenuFont
        Dim textSize As Size = TextRenderer.MeasureText(e.Graphics, item.Text, font)
        If IsTopLevel(item) Then
            e.ItemWidth = textSize.Width
            e.ItemHeight = SystemInformation.MenuHeight
        ElseIf item.Text = "-" Then
            e.ItemWidth = ImageColumnWidth
            e.ItemHeight = 5
        Else
            Dim width As Integer = ImageColumnWidth + TextGap + textSize.Width + TextGap + 16
            Dim shortcut As String = ShortcutText(item)
            If shortcut <> "" Then width += ShortcutGap + TextRenderer.MeasureText(e.Graphics, shortcut, font).Width
            e.ItemWidth = width
            e.ItemHeight = Math.Max(22, textSize.Height + 6)
        End If
    End Sub

    Private Sub DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs)
        Dim item As MenuItem = CType(sender, MenuItem)
        If Not item.Visible Then Exit Sub
        Dim g As Graphics = e.Graphics
        Dim bounds As Rectangle = e.Bounds
        Dim selected As Boolean = (e.State And DrawItemState.Selected) = DrawItemState.Selected OrElse _
            (e.State And DrawItemState.HotLight) = DrawItemState.HotLight
        Dim font As Font = SystemInformation.MenuFont
        Dim textColor As Color = SystemColors.MenuText
        If Not item.Enabled Then textColor = SystemColors.GrayText

        If IsTopLevel(item) Then
            g.FillRectangle(If(selected, SystemBrushes.Highlight, SystemBrushes.Control), bounds)
            If selected AndAlso item.Enabled Then textColor = SystemColors.HighlightText
            TextRenderer.DrawText(g, item.Text, font, bounds, textColor, _
                TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine)
            Exit Sub
        End If

        Dim imageColumn As New Rectangle(bounds.Left, bounds.Top, ImageColumnWidth, bounds.Height)
        g.FillRectangle(SystemBrushes.Menu, bounds)
        g.FillRectangle(SystemBrushes.Control, imageColumn)

        If item.Text = "-" Then
            Dim y As Integer = bounds.Top + bounds.Height \ 2
            g.DrawLine(SystemPens.ControlDark, bounds.Left + ImageColumnWidth + TextGap, y, bounds.Right, y)
            Exit Sub
        End If

        If selected AndAlso item.Enabled Then
            Dim highlight As New Rectangle(bounds.Left, bounds.Top, bounds.Width - 1, bounds.Height - 1)
            Using brush As New SolidBrush(Color.FromArgb(60, SystemColors.Highlight))
                g.FillRectangle(brush, highlight)
            End Using
            g.DrawRectangle(SystemPens.Highlight, highlight)
        End If

        Dim index As Integer = GetImageIndex(item)
        If m_ImageList IsNot Nothing AndAlso index >= 0 AndAlso index < m_ImageList.Images.Count Then
            Dim image As Image = m_ImageList.Images(index)
            Dim x As Integer = imageColumn.Left + (imageColumn.Width - image.Width) \ 2
            Dim y As Integer = imageColumn.Top + (imageColumn.Height - image.Height) \ 2
            If item.Enabled Then
                g.DrawImage(image, x, y, image.Width, image.Height)
            Else
                ControlPaint.DrawImageDisabled(g, image, x, y, SystemColors.Menu)
            End If
        ElseIf item.Checked Then
            ControlPaint.DrawMenuGlyph(g, New Rectangle(imageColumn.Left + 4, imageColumn.Top + (imageColumn.Height - 16) \ 2, 16, 16), MenuGlyph.Checkmark)
        End If

        Dim textRect As New Rectangle(imageColumn.Right + TextGap, bounds.Top, bounds.Right - imageColumn.Right - 2 * TextGap, bounds.Height)
        TextRenderer.DrawText(g, item.Text, font, textRect, textColor, _
            TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine)
        Dim shortcut As String = ShortcutText(item)
        If shortcut <> "" Then
            TextRenderer.DrawText(g, shortcut, font, textRect, textColor, _
                TextFormatFlags.Right Or TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine)
        End If
        If item.MenuItems.Count > 0 Then
            ControlPaint.DrawMenuGlyph(g, New Rectangle(bounds.Right - 16, bounds.Top + (bounds.Height - 12) \ 2, 12, 12), MenuGlyph.Arrow)
        End If
    End Sub
End Class
