Partial Class frmMain2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Overloads Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        Catch
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents BlendPanel1 As VbPowerPack.BlendPanel
    Friend WithEvents VsNetMenuProvider1 As vbWindowsUI.VSNetMenuProvider
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUnlockProgram As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConvertProject As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConvertMultipleProjects As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConvertScript As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReasonsToConvert As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFaq As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBuyProgram As System.Windows.Forms.MenuItem
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents AxWebBrowser1 As AxSHDocVw.AxWebBrowser
    Friend WithEvents pnlConvertProject As HighlightPanel.HighlightPanel
    Friend WithEvents pnlConvertMultipleProjects As HighlightPanel.HighlightPanel
    Friend WithEvents pnlBuyProgram As HighlightPanel.HighlightPanel
    Friend WithEvents conVbToCs As JetOleDb.OleDbConnection
    Friend WithEvents pnlHelp As HighlightPanel.HighlightPanel
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProgramFeatures As System.Windows.Forms.MenuItem
    Friend WithEvents mnuIntroduction As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConvertProjectTutorial As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConvertMultipleTutorial As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConvertScriptTutorial As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUseCommandLineInterface As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConversionOptions As System.Windows.Forms.MenuItem
    Friend WithEvents pnlOptions As HighlightPanel.HighlightPanel
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain2))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
        Me.AxWebBrowser1 = New AxSHDocVw.AxWebBrowser
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.pnlBuyProgram = New HighlightPanel.HighlightPanel
        Me.pnlHelp = New HighlightPanel.HighlightPanel
        Me.pnlOptions = New HighlightPanel.HighlightPanel
        Me.pnlConvertMultipleProjects = New HighlightPanel.HighlightPanel
        Me.pnlConvertProject = New HighlightPanel.HighlightPanel
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.VsNetMenuProvider1 = New vbWindowsUI.VSNetMenuProvider(Me.components)
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuConvertProject = New System.Windows.Forms.MenuItem
        Me.mnuConvertMultipleProjects = New System.Windows.Forms.MenuItem
        Me.mnuConvertScript = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuConversionOptions = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuIntroduction = New System.Windows.Forms.MenuItem
        Me.mnuProgramFeatures = New System.Windows.Forms.MenuItem
        Me.mnuFaq = New System.Windows.Forms.MenuItem
        Me.mnuReasonsToConvert = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuConvertProjectTutorial = New System.Windows.Forms.MenuItem
        Me.mnuConvertMultipleTutorial = New System.Windows.Forms.MenuItem
        Me.mnuConvertScriptTutorial = New System.Windows.Forms.MenuItem
        Me.mnuUseCommandLineInterface = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.mnuBuyProgram = New System.Windows.Forms.MenuItem
        Me.mnuUnlockProgram = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.conVbToCs = New JetOleDb.OleDbConnection
        Me.BlendPanel1.SuspendLayout()
        CType(Me.AxWebBrowser1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Blend = New VbPowerPack.BlendFill(CType(1, VbPowerPack.BlendStyle), System.Drawing.Color.Lavender, System.Drawing.SystemColors.Window)
        Me.BlendPanel1.Controls.Add(Me.AxWebBrowser1)
        Me.BlendPanel1.Controls.Add(Me.Splitter1)
        Me.BlendPanel1.Controls.Add(Me.Panel1)
        Me.BlendPanel1.Controls.Add(Me.StatusBar1)
        Me.BlendPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel1.Location = New System.Drawing.Point(0, 0)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(808, 473)
        Me.BlendPanel1.TabIndex = 16
        '
        'AxWebBrowser1
        '
        Me.AxWebBrowser1.ContainingControl = Me
        Me.AxWebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AxWebBrowser1.Enabled = True
        Me.AxWebBrowser1.Location = New System.Drawing.Point(296, 0)
        Me.AxWebBrowser1.OcxState = CType(resources.GetObject("AxWebBrowser1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxWebBrowser1.Size = New System.Drawing.Size(512, 451)
        Me.AxWebBrowser1.TabIndex = 19
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(288, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(8, 451)
        Me.Splitter1.TabIndex = 18
        Me.Splitter1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.pnlBuyProgram)
        Me.Panel1.Controls.Add(Me.pnlHelp)
        Me.Panel1.Controls.Add(Me.pnlOptions)
        Me.Panel1.Controls.Add(Me.pnlConvertMultipleProjects)
        Me.Panel1.Controls.Add(Me.pnlConvertProject)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(288, 451)
        Me.Panel1.TabIndex = 17
        '
        'pnlBuyProgram
        '
        Me.pnlBuyProgram.Clicked = False
        Me.pnlBuyProgram.DescColor = System.Drawing.Color.Black
        Me.pnlBuyProgram.DescFont = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlBuyProgram.Description = "Buy VB.Net to C# Converter and get unlock code.  Convert programs of unlimited s" & _
            "ize."
        Me.pnlBuyProgram.HighlightColor = System.Drawing.Color.LightYellow
        Me.pnlBuyProgram.HighlightTitleFont = New System.Drawing.Font("Arial", 9.75!, CType(((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic) Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlBuyProgram.Icon = CType(resources.GetObject("pnlBuyProgram.Icon"), System.Drawing.Image)
        Me.pnlBuyProgram.IconImageIndex = 23
        Me.pnlBuyProgram.IconImageList = Me.ImageList1
        Me.pnlBuyProgram.Location = New System.Drawing.Point(8, 280)
        Me.pnlBuyProgram.Name = "pnlBuyProgram"
        Me.pnlBuyProgram.RelatedPanels = Nothing
        Me.pnlBuyProgram.Size = New System.Drawing.Size(272, 56)
        Me.pnlBuyProgram.TabIndex = 22
        Me.pnlBuyProgram.Tag = "help\main_buy.htm"
        Me.pnlBuyProgram.Title = "Buy VB.Net to C# Converter"
        Me.pnlBuyProgram.TitleColor = System.Drawing.Color.Navy
        Me.pnlBuyProgram.TitleFont = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'pnlHelp
        '
        Me.pnlHelp.Clicked = False
        Me.pnlHelp.DescColor = System.Drawing.Color.Black
        Me.pnlHelp.DescFont = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlHelp.Description = "Get help on converting your VB.Net Project to C#."
        Me.pnlHelp.HighlightColor = System.Drawing.Color.LightYellow
        Me.pnlHelp.HighlightTitleFont = New System.Drawing.Font("Arial", 9.75!, CType(((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic) Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlHelp.Icon = CType(resources.GetObject("pnlHelp.Icon"), System.Drawing.Image)
        Me.pnlHelp.IconImageIndex = 11
        Me.pnlHelp.IconImageList = Me.ImageList1
        Me.pnlHelp.Location = New System.Drawing.Point(8, 224)
        Me.pnlHelp.Name = "pnlHelp"
        Me.pnlHelp.RelatedPanels = Nothing
        Me.pnlHelp.Size = New System.Drawing.Size(272, 48)
        Me.pnlHelp.TabIndex = 21
        Me.pnlHelp.Tag = "help\Main_Help.htm"
        Me.pnlHelp.Title = "Help"
        Me.pnlHelp.TitleColor = System.Drawing.Color.Navy
        Me.pnlHelp.TitleFont = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'pnlOptions
        '
        Me.pnlOptions.Clicked = False
        Me.pnlOptions.DescColor = System.Drawing.Color.Black
        Me.pnlOptions.DescFont = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlOptions.Description = "Control how your VB.Net program is converted to C#."
        Me.pnlOptions.HighlightColor = System.Drawing.Color.LightYellow
        Me.pnlOptions.HighlightTitleFont = New System.Drawing.Font("Arial", 9.75!, CType(((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic) Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlOptions.Icon = CType(resources.GetObject("pnlOptions.Icon"), System.Drawing.Image)
        Me.pnlOptions.IconImageIndex = 24
        Me.pnlOptions.IconImageList = Me.ImageList1
        Me.pnlOptions.Location = New System.Drawing.Point(8, 168)
        Me.pnlOptions.Name = "pnlOptions"
        Me.pnlOptions.RelatedPanels = Nothing
        Me.pnlOptions.Size = New System.Drawing.Size(272, 48)
        Me.pnlOptions.TabIndex = 20
        Me.pnlOptions.Tag = "help\ConversionOptions.htm"
        Me.pnlOptions.Title = "Change Conversion Options"
        Me.pnlOptions.TitleColor = System.Drawing.Color.Navy
        Me.pnlOptions.TitleFont = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'pnlConvertMultipleProjects
        '
        Me.pnlConvertMultipleProjects.Clicked = False
        Me.pnlConvertMultipleProjects.DescColor = System.Drawing.Color.Black
        Me.pnlConvertMultipleProjects.DescFont = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlConvertMultipleProjects.Description = "Convert multiple VB.Net projects to C#.  You can create and save lists of project" & _
            "s to convert.  You can add all projects under a directory to a list or specify t" & _
            "hem one by one."
        Me.pnlConvertMultipleProjects.HighlightColor = System.Drawing.Color.LightYellow
        Me.pnlConvertMultipleProjects.HighlightTitleFont = New System.Drawing.Font("Arial", 9.75!, CType(((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic) Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlConvertMultipleProjects.Icon = CType(resources.GetObject("pnlConvertMultipleProjects.Icon"), System.Drawing.Image)
        Me.pnlConvertMultipleProjects.IconImageIndex = 7
        Me.pnlConvertMultipleProjects.IconImageList = Me.ImageList1
        Me.pnlConvertMultipleProjects.Location = New System.Drawing.Point(8, 80)
        Me.pnlConvertMultipleProjects.Name = "pnlConvertMultipleProjects"
        Me.pnlConvertMultipleProjects.RelatedPanels = Nothing
        Me.pnlConvertMultipleProjects.Size = New System.Drawing.Size(272, 80)
        Me.pnlConvertMultipleProjects.TabIndex = 19
        Me.pnlConvertMultipleProjects.Tag = "help\Main_ConvertMultiple.htm"
        Me.pnlConvertMultipleProjects.Title = "Convert Multiple VB.Net Projects to C#"
        Me.pnlConvertMultipleProjects.TitleColor = System.Drawing.Color.Navy
        Me.pnlConvertMultipleProjects.TitleFont = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'pnlConvertProject
        '
        Me.pnlConvertProject.Clicked = False
        Me.pnlConvertProject.DescColor = System.Drawing.Color.Black
        Me.pnlConvertProject.DescFont = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlConvertProject.Description = "Convert one VB.Net project to C#.  The converted C# project will be in the CS di" & _
            "rectory under the VB.Net project directory."
        Me.pnlConvertProject.HighlightColor = System.Drawing.Color.LightYellow
        Me.pnlConvertProject.HighlightTitleFont = New System.Drawing.Font("Arial", 9.75!, CType(((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic) Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlConvertProject.Icon = CType(resources.GetObject("pnlConvertProject.Icon"), System.Drawing.Image)
        Me.pnlConvertProject.IconImageIndex = 8
        Me.pnlConvertProject.IconImageList = Me.ImageList1
        Me.pnlConvertProject.Location = New System.Drawing.Point(8, 8)
        Me.pnlConvertProject.Name = "pnlConvertProject"
        Me.pnlConvertProject.RelatedPanels = Nothing
        Me.pnlConvertProject.Size = New System.Drawing.Size(272, 64)
        Me.pnlConvertProject.TabIndex = 18
        Me.pnlConvertProject.Tag = "help\Main_ConvertProject.htm"
        Me.pnlConvertProject.Title = "Convert a VB.Net Project to C#"
        Me.pnlConvertProject.TitleColor = System.Drawing.Color.Navy
        Me.pnlConvertProject.TitleFont = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 451)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(808, 22)
        Me.StatusBar1.TabIndex = 16
        Me.StatusBar1.Text = "Ready"
        '
        'VsNetMenuProvider1
        '
        Me.VsNetMenuProvider1.ImageList = Me.ImageList1
        '
        'MenuItem1
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem1, -1)
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuExit})
        Me.MenuItem1.OwnerDraw = True
        Me.MenuItem1.Text = "File"
        '
        'mnuExit
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuExit, 21)
        Me.mnuExit.Index = 0
        Me.mnuExit.OwnerDraw = True
        Me.mnuExit.Text = "Exit"
        '
        'MenuItem3
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem3, -1)
        Me.MenuItem3.Index = 1
        Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuConvertProject, Me.mnuConvertMultipleProjects, Me.mnuConvertScript, Me.MenuItem2, Me.mnuConversionOptions})
        Me.MenuItem3.OwnerDraw = True
        Me.MenuItem3.Text = "Convert"
        '
        'mnuConvertProject
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuConvertProject, 8)
        Me.mnuConvertProject.Index = 0
        Me.mnuConvertProject.OwnerDraw = True
        Me.mnuConvertProject.Text = "Convert Project..."
        '
        'mnuConvertMultipleProjects
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuConvertMultipleProjects, 7)
        Me.mnuConvertMultipleProjects.Index = 1
        Me.mnuConvertMultipleProjects.OwnerDraw = True
        Me.mnuConvertMultipleProjects.Text = "Convert Multiple Projects..."
        '
        'mnuConvertScript
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuConvertScript, 5)
        Me.mnuConvertScript.Index = 2
        Me.mnuConvertScript.OwnerDraw = True
        Me.mnuConvertScript.Text = "Convert Script..."
        Me.mnuConvertScript.Visible = False
        '
        'MenuItem2
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem2, -1)
        Me.MenuItem2.Index = 3
        Me.MenuItem2.OwnerDraw = True
        Me.MenuItem2.Text = "-"
        '
        'mnuConversionOptions
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuConversionOptions, 14)
        Me.mnuConversionOptions.Index = 4
        Me.mnuConversionOptions.OwnerDraw = True
        Me.mnuConversionOptions.Text = "Conversion Options..."
        '
        'mnuHelp
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuHelp, -1)
        Me.mnuHelp.Index = 2
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuIntroduction, Me.mnuProgramFeatures, Me.mnuFaq, Me.mnuReasonsToConvert, Me.MenuItem5, Me.MenuItem10, Me.mnuBuyProgram, Me.mnuUnlockProgram, Me.MenuItem4, Me.mnuAbout})
        Me.mnuHelp.OwnerDraw = True
        Me.mnuHelp.Text = "Help"
        '
        'mnuIntroduction
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuIntroduction, 11)
        Me.mnuIntroduction.Index = 0
        Me.mnuIntroduction.OwnerDraw = True
        Me.mnuIntroduction.Text = "Introduction..."
        '
        'mnuProgramFeatures
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuProgramFeatures, 11)
        Me.mnuProgramFeatures.Index = 1
        Me.mnuProgramFeatures.OwnerDraw = True
        Me.mnuProgramFeatures.Text = "Program Features..."
        '
        'mnuFaq
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuFaq, 11)
        Me.mnuFaq.Index = 2
        Me.mnuFaq.OwnerDraw = True
        Me.mnuFaq.Text = "Frequently Asked Questions..."
        '
        'mnuReasonsToConvert
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuReasonsToConvert, 18)
        Me.mnuReasonsToConvert.Index = 3
        Me.mnuReasonsToConvert.OwnerDraw = True
        Me.mnuReasonsToConvert.Text = "Reasons To Convert..."
        '
        'MenuItem5
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem5, 22)
        Me.MenuItem5.Index = 4
        Me.MenuItem5.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuConvertProjectTutorial, Me.mnuConvertMultipleTutorial, Me.mnuConvertScriptTutorial, Me.mnuUseCommandLineInterface})
        Me.MenuItem5.OwnerDraw = True
        Me.MenuItem5.Text = "Tutorials"
        '
        'mnuConvertProjectTutorial
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuConvertProjectTutorial, 22)
        Me.mnuConvertProjectTutorial.Index = 0
        Me.mnuConvertProjectTutorial.OwnerDraw = True
        Me.mnuConvertProjectTutorial.Text = "How to Convert a VB.Net Project to C#..."
        '
        'mnuConvertMultipleTutorial
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuConvertMultipleTutorial, 22)
        Me.mnuConvertMultipleTutorial.Index = 1
        Me.mnuConvertMultipleTutorial.OwnerDraw = True
        Me.mnuConvertMultipleTutorial.Text = "How to Convert Multiple Projects to C#..."
        '
        'mnuConvertScriptTutorial
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuConvertScriptTutorial, 22)
        Me.mnuConvertScriptTutorial.Index = 2
        Me.mnuConvertScriptTutorial.OwnerDraw = True
        Me.mnuConvertScriptTutorial.Text = "How to Convert a VB.Net Script to C#..."
        Me.mnuConvertScriptTutorial.Visible = False
        '
        'mnuUseCommandLineInterface
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuUseCommandLineInterface, 22)
        Me.mnuUseCommandLineInterface.Index = 3
        Me.mnuUseCommandLineInterface.OwnerDraw = True
        Me.mnuUseCommandLineInterface.Text = "How to Use the Command Line Interface..."
        '
        'MenuItem10
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem10, -1)
        Me.MenuItem10.Index = 5
        Me.MenuItem10.OwnerDraw = True
        Me.MenuItem10.Text = "-"
        '
        'mnuBuyProgram
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuBuyProgram, 23)
        Me.mnuBuyProgram.Index = 6
        Me.mnuBuyProgram.OwnerDraw = True
        Me.mnuBuyProgram.Text = "Buy VB.Net to C# Converter..."
        '
        'mnuUnlockProgram
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuUnlockProgram, 12)
        Me.mnuUnlockProgram.Index = 7
        Me.mnuUnlockProgram.OwnerDraw = True
        Me.mnuUnlockProgram.Text = "Unlock Program..."
        '
        'MenuItem4
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem4, -1)
        Me.MenuItem4.Index = 8
        Me.MenuItem4.OwnerDraw = True
        Me.MenuItem4.Text = "-"
        '
        'mnuAbout
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuAbout, 11)
        Me.mnuAbout.Index = 9
        Me.mnuAbout.OwnerDraw = True
        Me.mnuAbout.Text = "About VB.Net to C# Converter..."
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem3, Me.mnuHelp})
        '
        'conVbToCs
        '
        Me.conVbToCs.ConnectionString = "Data Source=""vbtocs2.mdb"";Provider=""Microsoft.Jet.OLEDB.4.0"";User ID=Admin"
        '
        'frmMain2
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(808, 473)
        Me.Controls.Add(Me.BlendPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Menu = Me.MainMenu1
        Me.Name = "frmMain2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LorneRex' VB.Net to C# Converter"
        Me.BlendPanel1.ResumeLayout(False)
        CType(Me.AxWebBrowser1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
