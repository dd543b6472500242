Imports System.Resources

Partial Class frmHelp
    Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmHelp))
        Me.ilHelp = New System.Windows.Forms.ImageList(Me.components)
        Me.VsNetMenuProvider1 = New vbWindowsUI.VSNetMenuProvider(Me.components)
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.mnuPageSetup = New System.Windows.Forms.MenuItem()
        Me.mnuPrint = New System.Windows.Forms.MenuItem()
        Me.mnuPrintPreview = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.mnuExit = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.mnuHome = New System.Windows.Forms.MenuItem()
        Me.MenuItem9 = New System.Windows.Forms.MenuItem()
        Me.mnuBack = New System.Windows.Forms.MenuItem()
        Me.mnuForward = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.mnuCopy = New System.Windows.Forms.MenuItem()
        Me.mnuSelectAll = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.mnuBuyProgram = New System.Windows.Forms.MenuItem()
        Me.mnuLorneRexWebsite = New System.Windows.Forms.MenuItem()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.ToolBar1 = New System.Windows.Forms.ToolBar()
        Me.ToolBarButton5 = New System.Windows.Forms.ToolBarButton()
        Me.ToolBarButton6 = New System.Windows.Forms.ToolBarButton()
        Me.ToolBarButton1 = New System.Windows.Forms.ToolBarButton()
        Me.ToolBarButton13 = New System.Windows.Forms.ToolBarButton()
        Me.ToolBarButton2 = New System.Windows.Forms.ToolBarButton()
        Me.ToolBarButton4 = New System.Windows.Forms.ToolBarButton()
        Me.ToolBarButton3 = New System.Windows.Forms.ToolBarButton()
        Me.ToolBarButton12 = New System.Windows.Forms.ToolBarButton()
        Me.ToolBarButton7 = New System.Windows.Forms.ToolBarButton()
        Me.ToolBarButton9 = New System.Windows.Forms.ToolBarButton()
        Me.ToolBarButton8 = New System.Windows.Forms.ToolBarButton()
        Me.ToolBarButton11 = New System.Windows.Forms.ToolBarButton()
        Me.ToolBarButton10 = New System.Windows.Forms.ToolBarButton()
        Me.StatusBar1 = New System.Windows.Forms.StatusBar()
        Me.tvHelp = New System.Windows.Forms.TreeView()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.AxWebBrowser1 = New AxSHDocVw.AxWebBrowser()
        CType(Me.AxWebBrowser1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ilHelp
        '
        Me.ilHelp.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilHelp.ImageStream = CType(resources.GetObject("ilHelp.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilHelp.TransparentColor = System.Drawing.Color.Transparent
        '
        'VsNetMenuProvider1
        '
        Me.VsNetMenuProvider1.ImageList = Me.ilHelp
        '
        'MenuItem1
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem1, -1)
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPageSetup, Me.mnuPrint, Me.mnuPrintPreview, Me.MenuItem4, Me.mnuExit})
        Me.MenuItem1.OwnerDraw = True
        Me.MenuItem1.Text = "File"
        '
        'mnuPageSetup
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuPageSetup, 19)
        Me.mnuPageSetup.Index = 0
        Me.mnuPageSetup.OwnerDraw = True
        Me.mnuPageSetup.Text = "Page Setup..."
        '
        'mnuPrint
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuPrint, 3)
        Me.mnuPrint.Index = 1
        Me.mnuPrint.OwnerDraw = True
        Me.mnuPrint.Text = "Print..."
        '
        'mnuPrintPreview
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuPrintPreview, 23)
        Me.mnuPrintPreview.Index = 2
        Me.mnuPrintPreview.OwnerDraw = True
        Me.mnuPrintPreview.Text = "Print Preview..."
        '
        'MenuItem4
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem4, -1)
        Me.MenuItem4.Index = 3
        Me.MenuItem4.OwnerDraw = True
        Me.MenuItem4.Text = "-"
        '
        'mnuExit
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuExit, 4)
        Me.mnuExit.Index = 4
        Me.mnuExit.OwnerDraw = True
        Me.mnuExit.Text = "Exit"
        '
        'MenuItem5
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem5, -1)
        Me.MenuItem5.Index = 2
        Me.MenuItem5.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHome, Me.MenuItem9, Me.mnuBack, Me.mnuForward})
        Me.MenuItem5.OwnerDraw = True
        Me.MenuItem5.Text = "Navigate"
        '
        'mnuHome
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuHome, 22)
        Me.mnuHome.Index = 0
        Me.mnuHome.OwnerDraw = True
        Me.mnuHome.Text = "Home"
        '
        'MenuItem9
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem9, -1)
        Me.MenuItem9.Index = 1
        Me.MenuItem9.OwnerDraw = True
        Me.MenuItem9.Text = "-"
        '
        'mnuBack
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuBack, 20)
        Me.mnuBack.Index = 2
        Me.mnuBack.OwnerDraw = True
        Me.mnuBack.Text = "Back"
        '
        'mnuForward
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuForward, 21)
        Me.mnuForward.Index = 3
        Me.mnuForward.OwnerDraw = True
        Me.mnuForward.Text = "Forward"
        '
        'MenuItem2
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem2, -1)
        Me.MenuItem2.Index = 1
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCopy, Me.mnuSelectAll})
        Me.MenuItem2.OwnerDraw = True
        Me.MenuItem2.Text = "Edit"
        '
        'mnuCopy
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuCopy, 26)
        Me.mnuCopy.Index = 0
        Me.mnuCopy.OwnerDraw = True
        Me.mnuCopy.Text = "Copy"
        '
        'mnuSelectAll
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuSelectAll, 27)
        Me.mnuSelectAll.Index = 1
        Me.mnuSelectAll.OwnerDraw = True
        Me.mnuSelectAll.Text = "Select All"
        '
        'MenuItem3
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem3, -1)
        Me.MenuItem3.Index = 3
        Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuBuyProgram, Me.mnuLorneRexWebsite})
        Me.MenuItem3.OwnerDraw = True
        Me.MenuItem3.Text = "Tools"
        '
        'mnuBuyProgram
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuBuyProgram, 24)
        Me.mnuBuyProgram.Index = 0
        Me.mnuBuyProgram.OwnerDraw = True
        Me.mnuBuyProgram.Text = "Buy Program..."
        '
        'mnuLorneRexWebsite
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuLorneRexWebsite, 25)
        Me.mnuLorneRexWebsite.Index = 1
        Me.mnuLorneRexWebsite.OwnerDraw = True
        Me.mnuLorneRexWebsite.Text = "LorneRex Website..."
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2, Me.MenuItem5, Me.MenuItem3})
        '
        'ToolBar1
        '
        Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.ToolBarButton5, Me.ToolBarButton6, Me.ToolBarButton1, Me.ToolBarButton13, Me.ToolBarButton2, Me.ToolBarButton4, Me.ToolBarButton3, Me.ToolBarButton12, Me.ToolBarButton7, Me.ToolBarButton9, Me.ToolBarButton8, Me.ToolBarButton11, Me.ToolBarButton10})
        Me.ToolBar1.DropDownArrows = True
        Me.ToolBar1.ImageList = Me.ilHelp
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.Size = New System.Drawing.Size(782, 42)
        Me.ToolBar1.TabIndex = 0
        '
        'ToolBarButton5
        '
        Me.ToolBarButton5.ImageIndex = 22
        Me.ToolBarButton5.Text = "Home"
        '
        'ToolBarButton6
        '
        Me.ToolBarButton6.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'ToolBarButton1
        '
        Me.ToolBarButton1.ImageIndex = 20
        Me.ToolBarButton1.Text = "Back"
        '
        'ToolBarButton13
        '
        Me.ToolBarButton13.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'ToolBarButton2
        '
        Me.ToolBarButton2.ImageIndex = 21
        Me.ToolBarButton2.Text = "Forward"
        '
        'ToolBarButton4
        '
        Me.ToolBarButton4.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'ToolBarButton3
        '
        Me.ToolBarButton3.ImageIndex = 3
        Me.ToolBarButton3.Text = "Print..."
        '
        'ToolBarButton12
        '
        Me.ToolBarButton12.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'ToolBarButton7
        '
        Me.ToolBarButton7.ImageIndex = 23
        Me.ToolBarButton7.Text = "Print Preview..."
        '
        'ToolBarButton9
        '
        Me.ToolBarButton9.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'ToolBarButton8
        '
        Me.ToolBarButton8.ImageIndex = 24
        Me.ToolBarButton8.Text = "Buy..."
        '
        'ToolBarButton11
        '
        Me.ToolBarButton11.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'ToolBarButton10
        '
        Me.ToolBarButton10.ImageIndex = 25
        Me.ToolBarButton10.Text = "LorneRex Website..."
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 481)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(782, 22)
        Me.StatusBar1.TabIndex = 1
        '
        'tvHelp
        '
        Me.tvHelp.BackColor = System.Drawing.Color.White
        Me.tvHelp.Dock = System.Windows.Forms.DockStyle.Left
        Me.tvHelp.FullRowSelect = True
        Me.tvHelp.ImageIndex = 19
        Me.tvHelp.ImageList = Me.ilHelp
        Me.tvHelp.Location = New System.Drawing.Point(0, 42)
        Me.tvHelp.Name = "tvHelp"
        Me.tvHelp.Nodes.AddRange(New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Introduction", 19, 19), New System.Windows.Forms.TreeNode("Program Features", 19, 19), New System.Windows.Forms.TreeNode("Frequently Asked Questions", 19, 19), New System.Windows.Forms.TreeNode("Top Ten Reasons to Convert to C#", 19, 19), New System.Windows.Forms.TreeNode("Tutorials", 12, 12, New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Convert a VB.Net Project to C#", 16, 16), New System.Windows.Forms.TreeNode("Convert Multiple Projects to C#", 16, 16), New System.Windows.Forms.TreeNode("Use the Command Line Interface", 16, 16)})})
        Me.tvHelp.SelectedImageIndex = 19
        Me.tvHelp.Size = New System.Drawing.Size(224, 439)
        Me.tvHelp.TabIndex = 2
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(224, 42)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(8, 439)
        Me.Splitter1.TabIndex = 3
        Me.Splitter1.TabStop = False
        '
        'AxWebBrowser1
        '
        Me.AxWebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AxWebBrowser1.Enabled = True
        Me.AxWebBrowser1.Location = New System.Drawing.Point(232, 42)
        Me.AxWebBrowser1.OcxState = CType(resources.GetObject("AxWebBrowser1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxWebBrowser1.Size = New System.Drawing.Size(550, 439)
        Me.AxWebBrowser1.TabIndex = 4
        '
        'frmHelp
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(782, 503)
        Me.Controls.Add(Me.AxWebBrowser1)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.tvHelp)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.ToolBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmHelp"
        Me.Text = "VB.Net to C# Converter Help"
        CType(Me.AxWebBrowser1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents VsNetMenuProvider1 As vbWindowsUI.VSNetMenuProvider
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
	Friend WithEvents AxWebBrowser1 As AxSHDocVw.AxWebBrowser
	Friend WithEvents tvHelp As System.Windows.Forms.TreeView
	Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
	Friend WithEvents ToolBarButton1 As System.Windows.Forms.ToolBarButton
	Friend WithEvents ToolBarButton2 As System.Windows.Forms.ToolBarButton
	Friend WithEvents ToolBarButton4 As System.Windows.Forms.ToolBarButton
	Friend WithEvents ToolBarButton5 As System.Windows.Forms.ToolBarButton
	Friend WithEvents ToolBarButton6 As System.Windows.Forms.ToolBarButton
	Friend WithEvents ToolBarButton8 As System.Windows.Forms.ToolBarButton
	Friend WithEvents ToolBarButton9 As System.Windows.Forms.ToolBarButton
	Friend WithEvents ToolBarButton10 As System.Windows.Forms.ToolBarButton
	Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
	Friend WithEvents mnuHome As System.Windows.Forms.MenuItem
	Friend WithEvents mnuBack As System.Windows.Forms.MenuItem
	Friend WithEvents ilHelp As System.Windows.Forms.ImageList
	Friend WithEvents mnuForward As System.Windows.Forms.MenuItem
	Friend WithEvents ToolBarButton3 As System.Windows.Forms.ToolBarButton
	Friend WithEvents ToolBarButton7 As System.Windows.Forms.ToolBarButton
	Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
	Friend WithEvents mnuBuyProgram As System.Windows.Forms.MenuItem
	Friend WithEvents mnuLorneRexWebsite As System.Windows.Forms.MenuItem
	Friend WithEvents mnuCopy As System.Windows.Forms.MenuItem
	Friend WithEvents mnuSelectAll As System.Windows.Forms.MenuItem
	Friend WithEvents mnuPrintPreview As System.Windows.Forms.MenuItem
	Friend WithEvents mnuPrint As System.Windows.Forms.MenuItem
	Friend WithEvents mnuPageSetup As System.Windows.Forms.MenuItem
	Friend WithEvents ToolBarButton11 As System.Windows.Forms.ToolBarButton
	Friend WithEvents ToolBarButton12 As System.Windows.Forms.ToolBarButton
	Friend WithEvents ToolBarButton13 As System.Windows.Forms.ToolBarButton
End Class
