' Stands in for AxSHDocVw.AxWebBrowser, DWebBrowserEvents2_BeforeNavigate2Event and
' DWebBrowserEvents2_BeforeNavigate2EventHandler (the Internet Explorer control): shows a local
' HTML page as readable text with its links; following a link raises BeforeNavigate2 and, unless
' cancelled, shows the page it leads to.

Imports System.Drawing.Printing
Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>
''' The event carries only the address and the cancel flag, unlike the library's event, which also
''' carries the browser object, flags, target frame, post data and headers. Here the page is plain
''' text with link ranges, and every navigation goes through NavigateTo, which raises this event
''' first. History grows only when a page is actually shown.
''' </summary>
Public Class DWebBrowserEvents2_BeforeNavigate2Event
    Public uRL As Object
    Public cancel As Boolean

    Public Sub New(ByVal uRL As Object, ByVal cancel As Boolean)
        Me.uRL = uRL
        Me.cancel = cancel
    End Sub
End Class

Public Delegate Sub DWebBrowserEvents2_BeforeNavigate2EventHandler(ByVal sender As Object, ByVal e As DWebBrowserEvents2_BeforeNavigate2Event)

Public Class AxWebBrowser
    Inherits Control
    Implements ISupportInitialize

    Public Event BeforeNavigate2 As DWebBrowserEvents2_BeforeNavigate2EventHandler

    Private Class PageLink
        Public Start As Integer
        Public Length As Integer
        Public Href As String
    End Class

    Private ReadOnly m_View As New RichTextBox
    Private ReadOnly m_Links As New List(Of PageLink)
    Private ReadOnly m_History As New List(Of String)
    Private m_HistoryIndex As Integer = -1
    Private m_OcxState As AxHost.State
    Private m_ContainingControl As ContainerControl
    Private m_PrintDocument As PrintDocument
    Private m_PrintPosition As Integer

    Public Sub New()
        m_View.Dock = DockStyle.Fill
        m_View.ReadOnly = True
        m_View.BackColor = SystemColors.Window
        m_View.BorderStyle = BorderStyle.None
        m_View.DetectUrls = False
        AddHandler m_View.MouseUp, AddressOf View_MouseUp
        AddHandler m_View.MouseMove, AddressOf View_MouseMove
        Controls.Add(m_View)
    End Sub

    Public Property OcxState() As AxHost.State
        Get
            Return m_OcxState
        End Get
        Set(ByVal value As AxHost.State)
            ' Only stores the state, unlike AxHost, which applies it to the control.
            m_OcxState = value
        End Set
    End Property

    Public Property ContainingControl() As ContainerControl
        Get
            Return m_ContainingControl
        End Get
        Set(ByVal value As ContainerControl)
            m_ContainingControl = value
        End Set
    End Property

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        SuspendLayout()
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
        ResumeLayout()
    End Sub

    ''' <summary>
    ''' Flags, TargetFrameName, PostData and Headers are ignored here. Any address that is not a
    ''' local file is handed to the desktop's opener and never shown in this control, unlike the
    ''' library control, which loads it itself.
    ''' </summary>
    Public Sub Navigate2(ByRef URL As Object, Optional ByRef Flags As Object = Nothing, Optional ByRef TargetFrameName As Object = Nothing, _
            Optional ByRef PostData As Object = Nothing, Optional ByRef Headers As Object = Nothing)
        If NavigateTo(CStr(URL)) Then
            m_History.RemoveRange(m_HistoryIndex + 1, m_History.Count - m_HistoryIndex - 1)
            m_History.Add(CStr(URL))
            m_HistoryIndex = m_History.Count - 1
        End If
    End Sub

    Public Sub GoBack()
        If m_HistoryIndex <= 0 Then Throw New InvalidOperationException("There is no previous page.")
        If NavigateTo(m_History(m_HistoryIndex - 1)) Then m_HistoryIndex -= 1
    End Sub

    Public Sub GoForward()
        If m_HistoryIndex >= m_History.Count - 1 Then Throw New InvalidOperationException("There is no next page.")
        If NavigateTo(m_History(m_HistoryIndex + 1)) Then m_HistoryIndex += 1
    End Sub

    ''' <summary>
    ''' cmdexecopt is ignored here, so printing always prompts, even where the library would skip
    ''' the dialog. Commands other than these five do nothing.
    ''' </summary>
    Public Sub ExecWB(ByVal cmdID As SHDocVw.OLECMDID, ByVal cmdexecopt As SHDocVw.OLECMDEXECOPT, _
            Optional ByRef pvaIn As Object = Nothing, Optional ByRef pvaOut As Object = Nothing)
        Select Case cmdID
            Case SHDocVw.OLECMDID.OLECMDID_COPY
                m_View.Copy()
            Case SHDocVw.OLECMDID.OLECMDID_SELECTALL
                m_View.SelectAll()
            Case SHDocVw.OLECMDID.OLECMDID_PAGESETUP
                Using dialog As New PageSetupDialog
                    dialog.Document = PrintDocument()
                    dialog.ShowDialog(Me)
                End Using
            Case SHDocVw.OLECMDID.OLECMDID_PRINT
                Using dialog As New PrintDialog
                    dialog.Document = PrintDocument()
                    If dialog.ShowDialog(Me) = DialogResult.OK Then PrintDocument().Print()
                End Using
            Case SHDocVw.OLECMDID.OLECMDID_PRINTPREVIEW
                Using dialog As New PrintPreviewDialog
                    dialog.Document = PrintDocument()
                    dialog.ShowDialog(Me)
                End Using
                ' The preview leaves its own print controller on the document: the next preview or print would draw into it.
                PrintDocument().PrintController = New StandardPrintController
        End Select
    End Sub

    ' Raises BeforeNavigate2; unless cancelled, shows the page (a local file) or hands any other
    ' address to the desktop's opener. True when the page is shown.
    Private Function NavigateTo(ByVal url As String) As Boolean
        Dim e As New DWebBrowserEvents2_BeforeNavigate2Event(url, False)
        RaiseEvent BeforeNavigate2(Me, e)
        If e.cancel Then Return False
        Dim path As String = LocalPath(url)
        If path Is Nothing Then
            Process.Start(url)
            Return False
        End If
        ShowPage(File.ReadAllText(path, System.Text.Encoding.Default))
        Return True
    End Function

    Private Shared Function LocalPath(ByVal url As String) As String
        Dim address As Uri = Nothing
        If Uri.TryCreate(url, UriKind.Absolute, address) AndAlso Not address.IsFile Then Return Nothing
        If address IsNot Nothing Then url = address.LocalPath
        Return url.Replace("\"c, System.IO.Path.DirectorySeparatorChar)
    End Function

    ' A link's target, taken relative to the folder of the page shown.
    Private Function ResolveLink(ByVal href As String) As String
        Dim hash As Integer = href.IndexOf("#"c)
        If hash >= 0 Then href = href.Substring(0, hash)
        If href = "" Then Return Nothing
        Dim address As Uri = Nothing
        If Uri.TryCreate(href, UriKind.Absolute, address) Then Return href
        Dim folder As String = System.IO.Path.GetDirectoryName(LocalPath(m_History(m_HistoryIndex)))
        Return System.IO.Path.Combine(folder, Uri.UnescapeDataString(href).Replace("/"c, System.IO.Path.DirectorySeparatorChar))
    End Function

    Private Sub ShowPage(ByVal html As String)
        Dim text As New System.Text.StringBuilder
        m_Links.Clear()
        Dim link As PageLink = Nothing
        html = Regex.Replace(html, "<(head|script|style)\b.*?</\1\s*>|<!--.*?-->", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        For Each m As Match In Regex.Matches(html, "<(/?)(\w+)([^>]*)>|[^<]+")
            If m.Groups(2).Success Then
                Dim tag As String = m.Groups(2).Value.ToLowerInvariant()
                Dim closing As Boolean = m.Groups(1).Value = "/"
                Select Case tag
                    Case "br"
                        text.Append(vbLf)
                    Case "p", "div", "h1", "h2", "h3", "h4", "h5", "h6", "table", "tr", "ul", "ol", "blockquote", "pre", "hr"
                        EndParagraph(text)
                    Case "li"
                        If Not closing Then
                            EndLine(text)
                            text.Append("• ")
                        End If
                    Case "td", "th"
                        If Not closing AndAlso text.Length > 0 AndAlso text(text.Length - 1) <> vbLf Then text.Append("   ")
                    Case "a"
                        Dim href As Match = Regex.Match(m.Groups(3).Value, "href\s*=\s*(""[^""]*""|'[^']*'|[^\s>]+)", RegexOptions.IgnoreCase)
                        If closing AndAlso link IsNot Nothing Then
                            link.Length = text.Length - link.Start
                            If link.Length > 0 Then m_Links.Add(link)
                            link = Nothing
                        ElseIf Not closing AndAlso href.Success Then
                            link = New PageLink
                            link.Start = text.Length
                            link.Href = System.Net.WebUtility.HtmlDecode(href.Groups(1).Value.Trim(""""c, "'"c))
                        End If
                End Select
            Else
                Dim words As String = Regex.Replace(System.Net.WebUtility.HtmlDecode(m.Value), "\s+", " ")
                If text.Length = 0 OrElse text(text.Length - 1) = vbLf OrElse text(text.Length - 1) = " "c Then words = words.TrimStart()
                text.Append(words.Replace(ChrW(160), " "c))
            End If
        Next
        m_View.Text = text.ToString().Trim()
        For Each l As PageLink In m_Links
            m_View.Select(l.Start, l.Length)
            m_View.SelectionColor = Color.Blue
            m_View.SelectionFont = New Font(m_View.Font, FontStyle.Underline)
        Next
        m_View.Select(0, 0)
    End Sub

    Private Shared Sub EndLine(ByVal text As System.Text.StringBuilder)
        If text.Length > 0 AndAlso text(text.Length - 1) = " "c Then text.Length -= 1
        If text.Length > 0 AndAlso text(text.Length - 1) <> vbLf Then text.Append(vbLf)
    End Sub

    Private Shared Sub EndParagraph(ByVal text As System.Text.StringBuilder)
        EndLine(text)
        If text.Length > 1 AndAlso text(text.Length - 2) <> vbLf Then text.Append(vbLf)
    End Sub

    Private Function LinkAt(ByVal location As Point) As PageLink
        Dim index As Integer = m_View.GetCharIndexFromPosition(location)
        For Each l As PageLink In m_Links
            If index >= l.Start AndAlso index < l.Start + l.Length Then Return l
        Next
        Return Nothing
    End Function

    Private Sub View_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        m_View.Cursor = If(LinkAt(e.Location) Is Nothing, Cursors.IBeam, Cursors.Hand)
    End Sub

    Private Sub View_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button <> MouseButtons.Left OrElse m_View.SelectionLength > 0 Then Exit Sub
        Dim l As PageLink = LinkAt(e.Location)
        If l Is Nothing Then Exit Sub
        Dim target As String = ResolveLink(l.Href)
        If target IsNot Nothing Then Navigate2(target)
    End Sub

    ' The page's text, printed over as many pages as it needs.
    Private Function PrintDocument() As PrintDocument
        If m_PrintDocument Is Nothing Then
            m_PrintDocument = New PrintDocument
            AddHandler m_PrintDocument.BeginPrint, AddressOf Document_BeginPrint
            AddHandler m_PrintDocument.PrintPage, AddressOf Document_PrintPage
        End If
        Return m_PrintDocument
    End Function

    Private Sub Document_BeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs)
        m_PrintPosition = 0
    End Sub

    Private Sub Document_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Dim rest As String = m_View.Text.Substring(m_PrintPosition)
        Dim chars As Integer, lines As Integer
        Dim area As New SizeF(e.MarginBounds.Width, e.MarginBounds.Height)
        e.Graphics.MeasureString(rest, m_View.Font, area, StringFormat.GenericTypographic, chars, lines)
        e.Graphics.DrawString(rest.Substring(0, chars), m_View.Font, Brushes.Black, e.MarginBounds, StringFormat.GenericTypographic)
        m_PrintPosition += chars
        e.HasMorePages = chars > 0 AndAlso m_PrintPosition < m_View.Text.Length
    End Sub
End Class
