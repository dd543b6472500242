Partial Public Class frmNote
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

    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents VsNetMenuProvider1 As vbWindowsUI.VSNetMenuProvider
    Friend WithEvents ilLinks As System.Windows.Forms.ImageList
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblSeverityIcon As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblSeverity As System.Windows.Forms.Label
    Friend WithEvents lblSeverityPrompt As System.Windows.Forms.Label
    Friend WithEvents lblNoteType As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblCsLineNbr As System.Windows.Forms.Label
    Friend WithEvents lblCsAfterLine As System.Windows.Forms.Label
    Friend WithEvents lblVbLineNbr As System.Windows.Forms.Label
    Friend WithEvents lblVbLine As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents mnuPrintThisNote As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrintNotesBySeverity As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrintNotesByFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrintNotesByType As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmNote))
		Me.mnuFile = New System.Windows.Forms.MenuItem
		Me.mnuExit = New System.Windows.Forms.MenuItem
		Me.VsNetMenuProvider1 = New vbWindowsUI.VSNetMenuProvider(Me.components)
		Me.ilLinks = New System.Windows.Forms.ImageList(Me.components)
		Me.MenuItem1 = New System.Windows.Forms.MenuItem
		Me.mnuPrintThisNote = New System.Windows.Forms.MenuItem
		Me.MenuItem2 = New System.Windows.Forms.MenuItem
		Me.mnuPrintNotesBySeverity = New System.Windows.Forms.MenuItem
		Me.mnuPrintNotesByFile = New System.Windows.Forms.MenuItem
		Me.mnuPrintNotesByType = New System.Windows.Forms.MenuItem
		Me.lblCsLineNbr = New System.Windows.Forms.Label
		Me.Label8 = New System.Windows.Forms.Label
		Me.lblFile = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.MainMenu1 = New System.Windows.Forms.MainMenu
		Me.Label6 = New System.Windows.Forms.Label
		Me.lblSeverityIcon = New System.Windows.Forms.Label
		Me.lblDescription = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.lblNoteType = New System.Windows.Forms.Label
		Me.lblSeverity = New System.Windows.Forms.Label
		Me.lblSeverityPrompt = New System.Windows.Forms.Label
		Me.lblCsAfterLine = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.lblVbLineNbr = New System.Windows.Forms.Label
		Me.lblVbLine = New System.Windows.Forms.Label
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.lblTitle = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
		Me.btnCancel = New System.Windows.Forms.Button
		Me.btnPrint = New System.Windows.Forms.Button
		Me.Panel1.SuspendLayout()
		Me.SuspendLayout()
		'
		'mnuFile
		'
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
		'VsNetMenuProvider1
		'
		Me.VsNetMenuProvider1.ImageList = Me.ilLinks
		'
		'ilLinks
		'
		Me.ilLinks.ImageSize = New System.Drawing.Size(16, 16)
		Me.ilLinks.ImageStream = CType(resources.GetObject("ilLinks.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.ilLinks.TransparentColor = System.Drawing.Color.Transparent
		'
		'MenuItem1
		'
		Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem1, -1)
		Me.MenuItem1.Index = 1
		Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPrintThisNote, Me.MenuItem2, Me.mnuPrintNotesBySeverity, Me.mnuPrintNotesByFile, Me.mnuPrintNotesByType})
		Me.MenuItem1.OwnerDraw = True
		Me.MenuItem1.Text = "Reports"
		'
		'mnuPrintThisNote
		'
		Me.VsNetMenuProvider1.SetImageIndex(Me.mnuPrintThisNote, 42)
		Me.mnuPrintThisNote.Index = 0
		Me.mnuPrintThisNote.OwnerDraw = True
		Me.mnuPrintThisNote.Text = "This Conversion Note..."
		'
		'MenuItem2
		'
		Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem2, -1)
		Me.MenuItem2.Index = 1
		Me.MenuItem2.OwnerDraw = True
		Me.MenuItem2.Text = "-"
		'
		'mnuPrintNotesBySeverity
		'
		Me.VsNetMenuProvider1.SetImageIndex(Me.mnuPrintNotesBySeverity, 42)
		Me.mnuPrintNotesBySeverity.Index = 2
		Me.mnuPrintNotesBySeverity.OwnerDraw = True
		Me.mnuPrintNotesBySeverity.Text = "All Conversion Notes by Severity..."
		'
		'mnuPrintNotesByFile
		'
		Me.VsNetMenuProvider1.SetImageIndex(Me.mnuPrintNotesByFile, 42)
		Me.mnuPrintNotesByFile.Index = 3
		Me.mnuPrintNotesByFile.OwnerDraw = True
		Me.mnuPrintNotesByFile.Text = "All Conversion Notes by File..."
		'
		'mnuPrintNotesByType
		'
		Me.VsNetMenuProvider1.SetImageIndex(Me.mnuPrintNotesByType, 42)
		Me.mnuPrintNotesByType.Index = 4
		Me.mnuPrintNotesByType.OwnerDraw = True
		Me.mnuPrintNotesByType.Text = "All Conversion Notes by Type..."
		'
		'lblCsLineNbr
		'
		Me.lblCsLineNbr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblCsLineNbr.ForeColor = System.Drawing.Color.Teal
		Me.lblCsLineNbr.Location = New System.Drawing.Point(40, 336)
		Me.lblCsLineNbr.Name = "lblCsLineNbr"
		Me.lblCsLineNbr.Size = New System.Drawing.Size(48, 16)
		Me.lblCsLineNbr.TabIndex = 31
		Me.lblCsLineNbr.Text = "8888"
		Me.lblCsLineNbr.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label8
		'
		Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label8.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.Label8.Location = New System.Drawing.Point(24, 224)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(114, 16)
		Me.Label8.TabIndex = 30
		Me.Label8.Text = "Original VB.Net Line:"
		Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lblFile
		'
		Me.lblFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblFile.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.lblFile.Location = New System.Drawing.Point(96, 104)
		Me.lblFile.Name = "lblFile"
		Me.lblFile.Size = New System.Drawing.Size(576, 16)
		Me.lblFile.TabIndex = 29
		Me.lblFile.Text = "file name"
		'
		'Label3
		'
		Me.Label3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.Label3.Location = New System.Drawing.Point(24, 80)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(64, 16)
		Me.Label3.TabIndex = 26
		Me.Label3.Text = "Type:"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'MainMenu1
		'
		Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.MenuItem1})
		'
		'Label6
		'
		Me.Label6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.Label6.Location = New System.Drawing.Point(24, 104)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(64, 16)
		Me.Label6.TabIndex = 28
		Me.Label6.Text = "File:"
		Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lblSeverityIcon
		'
		Me.lblSeverityIcon.ImageIndex = 29
		Me.lblSeverityIcon.ImageList = Me.ilLinks
		Me.lblSeverityIcon.Location = New System.Drawing.Point(4, 56)
		Me.lblSeverityIcon.Name = "lblSeverityIcon"
		Me.lblSeverityIcon.Size = New System.Drawing.Size(16, 16)
		Me.lblSeverityIcon.TabIndex = 36
		'
		'lblDescription
		'
		Me.lblDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblDescription.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.lblDescription.Location = New System.Drawing.Point(96, 128)
		Me.lblDescription.Name = "lblDescription"
		Me.lblDescription.Size = New System.Drawing.Size(568, 88)
		Me.lblDescription.TabIndex = 35
		Me.lblDescription.Text = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"
		'
		'Label4
		'
		Me.Label4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.Label4.Location = New System.Drawing.Point(24, 128)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(64, 16)
		Me.Label4.TabIndex = 34
		Me.Label4.Text = "Description:"
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lblNoteType
		'
		Me.lblNoteType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblNoteType.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.lblNoteType.Location = New System.Drawing.Point(96, 80)
		Me.lblNoteType.Name = "lblNoteType"
		Me.lblNoteType.Size = New System.Drawing.Size(712, 16)
		Me.lblNoteType.TabIndex = 27
		Me.lblNoteType.Text = "Option Strict Off"
		'
		'lblSeverity
		'
		Me.lblSeverity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblSeverity.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.lblSeverity.Location = New System.Drawing.Point(96, 56)
		Me.lblSeverity.Name = "lblSeverity"
		Me.lblSeverity.Size = New System.Drawing.Size(704, 16)
		Me.lblSeverity.TabIndex = 25
		Me.lblSeverity.Text = "Critical"
		'
		'lblSeverityPrompt
		'
		Me.lblSeverityPrompt.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.lblSeverityPrompt.Location = New System.Drawing.Point(24, 56)
		Me.lblSeverityPrompt.Name = "lblSeverityPrompt"
		Me.lblSeverityPrompt.Size = New System.Drawing.Size(64, 16)
		Me.lblSeverityPrompt.TabIndex = 24
		Me.lblSeverityPrompt.Text = "Severity:"
		Me.lblSeverityPrompt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lblCsAfterLine
		'
		Me.lblCsAfterLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblCsAfterLine.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.lblCsAfterLine.Location = New System.Drawing.Point(96, 336)
		Me.lblCsAfterLine.Name = "lblCsAfterLine"
		Me.lblCsAfterLine.Size = New System.Drawing.Size(568, 48)
		Me.lblCsAfterLine.TabIndex = 39
		Me.lblCsAfterLine.Text = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"
		'
		'Label2
		'
		Me.Label2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.Label2.Location = New System.Drawing.Point(24, 312)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(160, 16)
		Me.Label2.TabIndex = 38
		Me.Label2.Text = "Converted C# Line:"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lblVbLineNbr
		'
		Me.lblVbLineNbr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblVbLineNbr.ForeColor = System.Drawing.Color.Teal
		Me.lblVbLineNbr.Location = New System.Drawing.Point(40, 248)
		Me.lblVbLineNbr.Name = "lblVbLineNbr"
		Me.lblVbLineNbr.Size = New System.Drawing.Size(48, 16)
		Me.lblVbLineNbr.TabIndex = 41
		Me.lblVbLineNbr.Text = "88888"
		Me.lblVbLineNbr.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblVbLine
		'
		Me.lblVbLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblVbLine.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.lblVbLine.Location = New System.Drawing.Point(96, 248)
		Me.lblVbLine.Name = "lblVbLine"
		Me.lblVbLine.Size = New System.Drawing.Size(568, 48)
		Me.lblVbLine.TabIndex = 43
		Me.lblVbLine.Text = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"
		'
		'Panel1
		'
		Me.Panel1.BackColor = System.Drawing.Color.White
		Me.Panel1.Controls.Add(Me.lblTitle)
		Me.Panel1.Controls.Add(Me.Label1)
		Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
		Me.Panel1.Location = New System.Drawing.Point(0, 0)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(672, 40)
		Me.Panel1.TabIndex = 60
		'
		'lblTitle
		'
		Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTitle.Location = New System.Drawing.Point(48, 13)
		Me.lblTitle.Name = "lblTitle"
		Me.lblTitle.Size = New System.Drawing.Size(240, 19)
		Me.lblTitle.TabIndex = 0
		Me.lblTitle.Text = "Conversion Note"
		'
		'Label1
		'
		Me.Label1.ImageIndex = 9
		Me.Label1.ImageList = Me.ImageList1
		Me.Label1.Location = New System.Drawing.Point(16, 8)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(24, 24)
		Me.Label1.TabIndex = 54
		'
		'ImageList1
		'
		Me.ImageList1.ImageSize = New System.Drawing.Size(24, 24)
		Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
		'
		'btnCancel
		'
		Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.btnCancel.ImageIndex = 32
		Me.btnCancel.ImageList = Me.ilLinks
		Me.btnCancel.Location = New System.Drawing.Point(160, 400)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(64, 24)
		Me.btnCancel.TabIndex = 65
		Me.btnCancel.Text = "Cancel"
		Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'btnPrint
		'
		Me.btnPrint.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.btnPrint.ImageIndex = 33
		Me.btnPrint.ImageList = Me.ilLinks
		Me.btnPrint.Location = New System.Drawing.Point(24, 400)
		Me.btnPrint.Name = "btnPrint"
		Me.btnPrint.Size = New System.Drawing.Size(128, 24)
		Me.btnPrint.TabIndex = 64
		Me.btnPrint.Text = "Printable Version..."
		Me.btnPrint.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'frmNote
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(672, 433)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.btnPrint)
		Me.Controls.Add(Me.Panel1)
		Me.Controls.Add(Me.lblVbLine)
		Me.Controls.Add(Me.lblVbLineNbr)
		Me.Controls.Add(Me.lblCsAfterLine)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label6)
		Me.Controls.Add(Me.lblSeverityIcon)
		Me.Controls.Add(Me.lblDescription)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.lblNoteType)
		Me.Controls.Add(Me.lblSeverity)
		Me.Controls.Add(Me.lblSeverityPrompt)
		Me.Controls.Add(Me.lblCsLineNbr)
		Me.Controls.Add(Me.Label8)
		Me.Controls.Add(Me.lblFile)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Menu = Me.MainMenu1
		Me.Name = "frmNote"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Conversion Note"
		Me.Panel1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

End Class
