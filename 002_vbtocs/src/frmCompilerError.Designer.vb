Partial Public Class frmCompilerError
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows Form Designer required by Windows Forms Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents lblVbLineNbr As System.Windows.Forms.Label
    Friend WithEvents lblCsAfterLine As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblSeverityPrompt As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents ilLinks As System.Windows.Forms.ImageList
    Friend WithEvents VsNetMenuProvider1 As vbWindowsUI.VSNetMenuProvider
    Friend WithEvents lblVbLine As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblSeverityIcon As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblSeverity As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lblCsLineNbr As System.Windows.Forms.Label
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents mnuPrintThisError As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrintErrorsBySeverity As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrintErrorsByFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrintErrorsByErrorCode As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents lblCsLine As System.Windows.Forms.Label
    Friend WithEvents lblCsLineNumber As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents lblVbLineNumber As System.Windows.Forms.Label
    Friend WithEvents llLineFixHistory As System.Windows.Forms.LinkLabel
    Friend WithEvents lblErrorCode As System.Windows.Forms.Label
    Friend WithEvents lblConvertedTargetLine As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmCompilerError))
        Me.lblVbLineNbr = New System.Windows.Forms.Label
        Me.lblCsAfterLine = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblSeverityPrompt = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuPrintThisError = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuPrintErrorsBySeverity = New System.Windows.Forms.MenuItem
        Me.mnuPrintErrorsByFile = New System.Windows.Forms.MenuItem
        Me.mnuPrintErrorsByErrorCode = New System.Windows.Forms.MenuItem
        Me.ilLinks = New System.Windows.Forms.ImageList(Me.components)
        Me.VsNetMenuProvider1 = New vbWindowsUI.VSNetMenuProvider(Me.components)
        Me.lblVbLine = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblCsLine = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.lblSeverityIcon = New System.Windows.Forms.Label
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.lblDescription = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.lblSeverity = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.lblCsLineNbr = New System.Windows.Forms.Label
        Me.lblFile = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblTitle = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.lblErrorCode = New System.Windows.Forms.Label
        Me.btnPrint = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblCsLineNumber = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.lblConvertedTargetLine = New System.Windows.Forms.Label
        Me.lblVbLineNumber = New System.Windows.Forms.Label
        Me.llLineFixHistory = New System.Windows.Forms.LinkLabel
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblVbLineNbr
        '
        Me.lblVbLineNbr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVbLineNbr.ForeColor = System.Drawing.Color.Teal
        Me.lblVbLineNbr.Location = New System.Drawing.Point(-68, 235)
        Me.lblVbLineNbr.Name = "lblVbLineNbr"
        Me.lblVbLineNbr.Size = New System.Drawing.Size(48, 16)
        Me.lblVbLineNbr.TabIndex = 58
        Me.lblVbLineNbr.Text = "88888"
        Me.lblVbLineNbr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCsAfterLine
        '
        Me.lblCsAfterLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCsAfterLine.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblCsAfterLine.Location = New System.Drawing.Point(-12, 323)
        Me.lblCsAfterLine.Name = "lblCsAfterLine"
        Me.lblCsAfterLine.Size = New System.Drawing.Size(568, 48)
        Me.lblCsAfterLine.TabIndex = 57
        Me.lblCsAfterLine.Text = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"
        '
        'Label2
        '
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label2.Location = New System.Drawing.Point(-84, 299)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(160, 16)
        Me.Label2.TabIndex = 56
        Me.Label2.Text = "Converted C# Line:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSeverityPrompt
        '
        Me.lblSeverityPrompt.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSeverityPrompt.Location = New System.Drawing.Point(-84, 43)
        Me.lblSeverityPrompt.Name = "lblSeverityPrompt"
        Me.lblSeverityPrompt.Size = New System.Drawing.Size(64, 16)
        Me.lblSeverityPrompt.TabIndex = 44
        Me.lblSeverityPrompt.Text = "Severity:"
        Me.lblSeverityPrompt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.ForeColor = System.Drawing.Color.Teal
        Me.Label1.Location = New System.Drawing.Point(16, 190)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 16)
        Me.Label1.TabIndex = 58
        Me.Label1.Text = "88888"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(28, 347)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(568, 48)
        Me.Label5.TabIndex = 57
        Me.Label5.Text = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"
        '
        'Label9
        '
        Me.Label9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label9.Location = New System.Drawing.Point(-44, 67)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(64, 16)
        Me.Label9.TabIndex = 44
        Me.Label9.Text = "Severity:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.MenuItem1})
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
        'MenuItem1
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem1, -1)
        Me.MenuItem1.Index = 1
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPrintThisError, Me.MenuItem2, Me.mnuPrintErrorsBySeverity, Me.mnuPrintErrorsByFile, Me.mnuPrintErrorsByErrorCode})
        Me.MenuItem1.OwnerDraw = True
        Me.MenuItem1.Text = "Reports"
        '
        'mnuPrintThisError
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuPrintThisError, 0)
        Me.mnuPrintThisError.Index = 0
        Me.mnuPrintThisError.OwnerDraw = True
        Me.mnuPrintThisError.Text = "This Compiler Error..."
        '
        'MenuItem2
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem2, -1)
        Me.MenuItem2.Index = 1
        Me.MenuItem2.OwnerDraw = True
        Me.MenuItem2.Text = "-"
        '
        'mnuPrintErrorsBySeverity
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuPrintErrorsBySeverity, 0)
        Me.mnuPrintErrorsBySeverity.Index = 2
        Me.mnuPrintErrorsBySeverity.OwnerDraw = True
        Me.mnuPrintErrorsBySeverity.Text = "All Compiler Errors by Severity..."
        '
        'mnuPrintErrorsByFile
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuPrintErrorsByFile, 0)
        Me.mnuPrintErrorsByFile.Index = 3
        Me.mnuPrintErrorsByFile.OwnerDraw = True
        Me.mnuPrintErrorsByFile.Text = "All Compiler Errors by File..."
        '
        'mnuPrintErrorsByErrorCode
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuPrintErrorsByErrorCode, 0)
        Me.mnuPrintErrorsByErrorCode.Index = 4
        Me.mnuPrintErrorsByErrorCode.OwnerDraw = True
        Me.mnuPrintErrorsByErrorCode.Text = "All Compiler Errors by Error Code..."
        '
        'ilLinks
        '
        Me.ilLinks.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilLinks.ImageStream = CType(resources.GetObject("ilLinks.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilLinks.TransparentColor = System.Drawing.Color.Transparent
        '
        'VsNetMenuProvider1
        '
        Me.VsNetMenuProvider1.ImageList = Me.ilLinks
        '
        'lblVbLine
        '
        Me.lblVbLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVbLine.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblVbLine.Location = New System.Drawing.Point(80, 227)
        Me.lblVbLine.Name = "lblVbLine"
        Me.lblVbLine.Size = New System.Drawing.Size(528, 48)
        Me.lblVbLine.TabIndex = 58
        Me.lblVbLine.Tag = "VB Line Text"
        Me.lblVbLine.Text = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.ForeColor = System.Drawing.Color.Teal
        Me.Label3.Location = New System.Drawing.Point(32, 232)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(0, 16)
        Me.Label3.TabIndex = 57
        Me.Label3.Text = "88888"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCsLine
        '
        Me.lblCsLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCsLine.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblCsLine.Location = New System.Drawing.Point(80, 307)
        Me.lblCsLine.Name = "lblCsLine"
        Me.lblCsLine.Size = New System.Drawing.Size(528, 48)
        Me.lblCsLine.TabIndex = 56
        Me.lblCsLine.Tag = "C# Line Text"
        Me.lblCsLine.Text = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"
        '
        'Label10
        '
        Me.Label10.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label10.Location = New System.Drawing.Point(16, 96)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(64, 16)
        Me.Label10.TabIndex = 48
        Me.Label10.Text = "File:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSeverityIcon
        '
        Me.lblSeverityIcon.ImageIndex = 29
        Me.lblSeverityIcon.ImageList = Me.ImageList1
        Me.lblSeverityIcon.Location = New System.Drawing.Point(16, 8)
        Me.lblSeverityIcon.Name = "lblSeverityIcon"
        Me.lblSeverityIcon.Size = New System.Drawing.Size(24, 24)
        Me.lblSeverityIcon.TabIndex = 54
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(24, 24)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'lblDescription
        '
        Me.lblDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDescription.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblDescription.Location = New System.Drawing.Point(80, 144)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(528, 64)
        Me.lblDescription.TabIndex = 53
        Me.lblDescription.Tag = "Error Message"
        Me.lblDescription.Text = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"
        '
        'Label11
        '
        Me.Label11.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label11.Location = New System.Drawing.Point(16, 144)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(64, 16)
        Me.Label11.TabIndex = 52
        Me.Label11.Text = "Error Text:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSeverity
        '
        Me.lblSeverity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSeverity.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblSeverity.Location = New System.Drawing.Point(80, 48)
        Me.lblSeverity.Name = "lblSeverity"
        Me.lblSeverity.Size = New System.Drawing.Size(648, 16)
        Me.lblSeverity.TabIndex = 45
        Me.lblSeverity.Tag = "Severity"
        Me.lblSeverity.Text = "Critical"
        '
        'Label12
        '
        Me.Label12.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label12.Location = New System.Drawing.Point(16, 48)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(64, 16)
        Me.Label12.TabIndex = 44
        Me.Label12.Text = "Severity:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCsLineNbr
        '
        Me.lblCsLineNbr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCsLineNbr.ForeColor = System.Drawing.Color.Teal
        Me.lblCsLineNbr.Location = New System.Drawing.Point(32, 320)
        Me.lblCsLineNbr.Name = "lblCsLineNbr"
        Me.lblCsLineNbr.Size = New System.Drawing.Size(0, 16)
        Me.lblCsLineNbr.TabIndex = 51
        Me.lblCsLineNbr.Text = "8888"
        Me.lblCsLineNbr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblFile
        '
        Me.lblFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFile.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblFile.Location = New System.Drawing.Point(80, 96)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(520, 40)
        Me.lblFile.TabIndex = 49
        Me.lblFile.Tag = "File"
        Me.lblFile.Text = "file name"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.lblTitle)
        Me.Panel1.Controls.Add(Me.lblSeverityIcon)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(616, 40)
        Me.Panel1.TabIndex = 59
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(48, 13)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(240, 19)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "C# Compiler Error"
        '
        'Label15
        '
        Me.Label15.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label15.Location = New System.Drawing.Point(16, 72)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(64, 16)
        Me.Label15.TabIndex = 60
        Me.Label15.Text = "Error Code:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblErrorCode
        '
        Me.lblErrorCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblErrorCode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblErrorCode.Location = New System.Drawing.Point(80, 72)
        Me.lblErrorCode.Name = "lblErrorCode"
        Me.lblErrorCode.Size = New System.Drawing.Size(376, 16)
        Me.lblErrorCode.TabIndex = 61
        Me.lblErrorCode.Tag = "Error Nbr"
        Me.lblErrorCode.Text = "Error Code"
        '
        'btnPrint
        '
        Me.btnPrint.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPrint.ImageIndex = 33
        Me.btnPrint.ImageList = Me.ilLinks
        Me.btnPrint.Location = New System.Drawing.Point(16, 376)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(128, 24)
        Me.btnPrint.TabIndex = 62
        Me.btnPrint.Text = "Printable Version..."
        Me.btnPrint.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnCancel
        '
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.ImageIndex = 32
        Me.btnCancel.ImageList = Me.ilLinks
        Me.btnCancel.Location = New System.Drawing.Point(152, 376)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 63
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCsLineNumber
        '
        Me.lblCsLineNumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCsLineNumber.ForeColor = System.Drawing.Color.Teal
        Me.lblCsLineNumber.Location = New System.Drawing.Point(24, 307)
        Me.lblCsLineNumber.Name = "lblCsLineNumber"
        Me.lblCsLineNumber.Size = New System.Drawing.Size(48, 16)
        Me.lblCsLineNumber.TabIndex = 65
        Me.lblCsLineNumber.Tag = "C# Line Nbr"
        Me.lblCsLineNumber.Text = "88888"
        Me.lblCsLineNumber.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label17.Location = New System.Drawing.Point(16, 208)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(114, 16)
        Me.Label17.TabIndex = 50
        Me.Label17.Text = "Original VB.Net Line:"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblConvertedTargetLine
        '
        Me.lblConvertedTargetLine.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblConvertedTargetLine.Location = New System.Drawing.Point(16, 288)
        Me.lblConvertedTargetLine.Name = "lblConvertedTargetLine"
        Me.lblConvertedTargetLine.Size = New System.Drawing.Size(160, 16)
        Me.lblConvertedTargetLine.TabIndex = 55
        Me.lblConvertedTargetLine.Text = "Converted C# Line:"
        Me.lblConvertedTargetLine.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblVbLineNumber
        '
        Me.lblVbLineNumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVbLineNumber.ForeColor = System.Drawing.Color.Teal
        Me.lblVbLineNumber.Location = New System.Drawing.Point(24, 227)
        Me.lblVbLineNumber.Name = "lblVbLineNumber"
        Me.lblVbLineNumber.Size = New System.Drawing.Size(48, 16)
        Me.lblVbLineNumber.TabIndex = 66
        Me.lblVbLineNumber.Tag = "C# Line Nbr"
        Me.lblVbLineNumber.Text = "88888"
        Me.lblVbLineNumber.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'llLineFixHistory
        '
        Me.llLineFixHistory.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.llLineFixHistory.Location = New System.Drawing.Point(520, 380)
        Me.llLineFixHistory.Name = "llLineFixHistory"
        Me.llLineFixHistory.Size = New System.Drawing.Size(88, 16)
        Me.llLineFixHistory.TabIndex = 67
        Me.llLineFixHistory.TabStop = True
        Me.llLineFixHistory.Text = "Line Fix History"
        '
        'frmCompilerError
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(616, 409)
        Me.Controls.Add(Me.llLineFixHistory)
        Me.Controls.Add(Me.lblVbLineNumber)
        Me.Controls.Add(Me.lblCsLineNumber)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.lblErrorCode)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblVbLine)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblCsLine)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.lblSeverity)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.lblCsLineNbr)
        Me.Controls.Add(Me.lblFile)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.lblConvertedTargetLine)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmCompilerError"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Compiler Error"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
