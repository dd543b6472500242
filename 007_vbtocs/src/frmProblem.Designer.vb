Partial Public Class frmProblem
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents ilLinks As System.Windows.Forms.ImageList
    Friend WithEvents lblSeverityPrompt As System.Windows.Forms.Label
    Friend WithEvents lblSeverity As System.Windows.Forms.Label
    Friend WithEvents lblProblem As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents lblLineNbr As System.Windows.Forms.Label
    Friend WithEvents lblLineText As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblSeverityIcon As System.Windows.Forms.Label
    Friend WithEvents VsNetMenuProvider1 As vbWindowsUI.VSNetMenuProvider
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrintProblem As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrintAllProblemsBySeverityReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrintAllProblemsByFileReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrintAllProblemsByTypeReport As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmProblem))
        Me.ilLinks = New System.Windows.Forms.ImageList(Me.components)
        Me.lblSeverityPrompt = New System.Windows.Forms.Label
        Me.lblSeverity = New System.Windows.Forms.Label
        Me.lblProblem = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblFile = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblLineNbr = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.lblLineText = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.lblDescription = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblSeverityIcon = New System.Windows.Forms.Label
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.VsNetMenuProvider1 = New vbWindowsUI.VSNetMenuProvider(Me.components)
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuPrintProblem = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuPrintAllProblemsBySeverityReport = New System.Windows.Forms.MenuItem
        Me.mnuPrintAllProblemsByFileReport = New System.Windows.Forms.MenuItem
        Me.mnuPrintAllProblemsByTypeReport = New System.Windows.Forms.MenuItem
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnPrint = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblTitle = New System.Windows.Forms.Label
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ilLinks
        '
        Me.ilLinks.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilLinks.ImageStream = CType(resources.GetObject("ilLinks.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilLinks.TransparentColor = System.Drawing.Color.Transparent
        '
        'lblSeverityPrompt
        '
        Me.lblSeverityPrompt.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSeverityPrompt.Location = New System.Drawing.Point(24, 56)
        Me.lblSeverityPrompt.Name = "lblSeverityPrompt"
        Me.lblSeverityPrompt.Size = New System.Drawing.Size(64, 16)
        Me.lblSeverityPrompt.TabIndex = 1
        Me.lblSeverityPrompt.Text = "Severity:"
        Me.lblSeverityPrompt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSeverity
        '
        Me.lblSeverity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSeverity.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblSeverity.Location = New System.Drawing.Point(88, 56)
        Me.lblSeverity.Name = "lblSeverity"
        Me.lblSeverity.Size = New System.Drawing.Size(560, 16)
        Me.lblSeverity.TabIndex = 2
        Me.lblSeverity.Text = "Critical"
        '
        'lblProblem
        '
        Me.lblProblem.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProblem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblProblem.Location = New System.Drawing.Point(88, 80)
        Me.lblProblem.Name = "lblProblem"
        Me.lblProblem.Size = New System.Drawing.Size(568, 16)
        Me.lblProblem.TabIndex = 5
        Me.lblProblem.Text = "Option Strict Off"
        '
        'Label3
        '
        Me.Label3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label3.Location = New System.Drawing.Point(24, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Problem:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFile
        '
        Me.lblFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFile.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblFile.Location = New System.Drawing.Point(88, 104)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(560, 16)
        Me.lblFile.TabIndex = 9
        Me.lblFile.Text = "file name"
        '
        'Label6
        '
        Me.Label6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label6.Location = New System.Drawing.Point(24, 104)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 16)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "File:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLineNbr
        '
        Me.lblLineNbr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLineNbr.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblLineNbr.Location = New System.Drawing.Point(88, 128)
        Me.lblLineNbr.Name = "lblLineNbr"
        Me.lblLineNbr.Size = New System.Drawing.Size(560, 16)
        Me.lblLineNbr.TabIndex = 11
        Me.lblLineNbr.Text = "8888"
        '
        'Label8
        '
        Me.Label8.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label8.Location = New System.Drawing.Point(24, 128)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(64, 16)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "Line Nbr:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLineText
        '
        Me.lblLineText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLineText.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblLineText.Location = New System.Drawing.Point(88, 152)
        Me.lblLineText.Name = "lblLineText"
        Me.lblLineText.Size = New System.Drawing.Size(568, 48)
        Me.lblLineText.TabIndex = 13
        Me.lblLineText.Text = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"
        '
        'Label10
        '
        Me.Label10.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label10.Location = New System.Drawing.Point(24, 152)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(64, 16)
        Me.Label10.TabIndex = 12
        Me.Label10.Text = "Line:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDescription
        '
        Me.lblDescription.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDescription.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblDescription.Location = New System.Drawing.Point(88, 208)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(568, 88)
        Me.lblDescription.TabIndex = 15
        Me.lblDescription.Text = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"
        '
        'Label4
        '
        Me.Label4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label4.Location = New System.Drawing.Point(24, 208)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 16)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Description:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSeverityIcon
        '
        Me.lblSeverityIcon.ImageIndex = 29
        Me.lblSeverityIcon.ImageList = Me.ImageList1
        Me.lblSeverityIcon.Location = New System.Drawing.Point(11, 8)
        Me.lblSeverityIcon.Name = "lblSeverityIcon"
        Me.lblSeverityIcon.Size = New System.Drawing.Size(24, 24)
        Me.lblSeverityIcon.TabIndex = 17
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(24, 24)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'VsNetMenuProvider1
        '
        Me.VsNetMenuProvider1.ImageList = Me.ilLinks
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuFile, -1)
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuExit})
        Me.mnuFile.OwnerDraw = True
        Me.mnuFile.Text = "File"
        '
        'mnuExit
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuExit, 32)
        Me.mnuExit.Index = 0
        Me.mnuExit.OwnerDraw = True
        Me.mnuExit.Text = "Exit"
        '
        'MenuItem1
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem1, -1)
        Me.MenuItem1.Index = 1
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPrintProblem, Me.MenuItem2, Me.mnuPrintAllProblemsBySeverityReport, Me.mnuPrintAllProblemsByFileReport, Me.mnuPrintAllProblemsByTypeReport})
        Me.MenuItem1.OwnerDraw = True
        Me.MenuItem1.Text = "Reports"
        '
        'mnuPrintProblem
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuPrintProblem, 28)
        Me.mnuPrintProblem.Index = 0
        Me.mnuPrintProblem.OwnerDraw = True
        Me.mnuPrintProblem.Text = "This Problem..."
        '
        'MenuItem2
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem2, -1)
        Me.MenuItem2.Index = 1
        Me.MenuItem2.OwnerDraw = True
        Me.MenuItem2.Text = "-"
        '
        'mnuPrintAllProblemsBySeverityReport
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuPrintAllProblemsBySeverityReport, 28)
        Me.mnuPrintAllProblemsBySeverityReport.Index = 2
        Me.mnuPrintAllProblemsBySeverityReport.OwnerDraw = True
        Me.mnuPrintAllProblemsBySeverityReport.Text = "All Problems by Severity..."
        '
        'mnuPrintAllProblemsByFileReport
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuPrintAllProblemsByFileReport, 28)
        Me.mnuPrintAllProblemsByFileReport.Index = 3
        Me.mnuPrintAllProblemsByFileReport.OwnerDraw = True
        Me.mnuPrintAllProblemsByFileReport.Text = "All Problems by File..."
        '
        'mnuPrintAllProblemsByTypeReport
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuPrintAllProblemsByTypeReport, 28)
        Me.mnuPrintAllProblemsByTypeReport.Index = 4
        Me.mnuPrintAllProblemsByTypeReport.OwnerDraw = True
        Me.mnuPrintAllProblemsByTypeReport.Text = "All Problems by Type..."
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.ImageIndex = 32
        Me.btnCancel.ImageList = Me.ilLinks
        Me.btnCancel.Location = New System.Drawing.Point(152, 308)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 67
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPrint.ImageIndex = 33
        Me.btnPrint.ImageList = Me.ilLinks
        Me.btnPrint.Location = New System.Drawing.Point(16, 308)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(128, 24)
        Me.btnPrint.TabIndex = 66
        Me.btnPrint.Text = "Printable Version..."
        Me.btnPrint.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.lblTitle)
        Me.Panel1.Controls.Add(Me.lblSeverityIcon)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(664, 40)
        Me.Panel1.TabIndex = 68
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(48, 13)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(240, 19)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Potential Conversion Problem"
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.MenuItem1})
        '
        'frmProblem
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(664, 345)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblLineText)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.lblLineNbr)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lblFile)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblProblem)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblSeverity)
        Me.Controls.Add(Me.lblSeverityPrompt)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmProblem"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Potential Conversion Problem"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
