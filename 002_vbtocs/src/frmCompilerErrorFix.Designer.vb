Partial Class frmCompilerErrorFix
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

    Friend WithEvents lblVbLineNbr As System.Windows.Forms.Label
    Friend WithEvents lblVbLine As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblCsLineNumber As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblCsLineNbr As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents lblVbLineNumber As System.Windows.Forms.Label
    Friend WithEvents lblSeverityPrompt As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblCsLineBefore As System.Windows.Forms.Label
    Friend WithEvents lblErrorCode As System.Windows.Forms.Label
    Friend WithEvents lblCsLineAfter As System.Windows.Forms.Label
    Friend WithEvents lblCsLineNbr2 As System.Windows.Forms.Label
    Friend WithEvents lblSeverityIcon As System.Windows.Forms.Label
    Friend WithEvents lblTargetLineBefore As System.Windows.Forms.Label
    Friend WithEvents lblTargetLineAfter As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmCompilerErrorFix))
        Me.lblVbLineNbr = New System.Windows.Forms.Label
        Me.lblVbLine = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblCsLineBefore = New System.Windows.Forms.Label
        Me.lblCsLineNumber = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblErrorCode = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblTitle = New System.Windows.Forms.Label
        Me.lblSeverityIcon = New System.Windows.Forms.Label
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.lblDescription = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.lblCsLineNbr = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.lblVbLineNumber = New System.Windows.Forms.Label
        Me.lblTargetLineBefore = New System.Windows.Forms.Label
        Me.lblSeverityPrompt = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.lblTargetLineAfter = New System.Windows.Forms.Label
        Me.lblCsLineAfter = New System.Windows.Forms.Label
        Me.lblCsLineNbr2 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblVbLineNbr
        '
        Me.lblVbLineNbr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVbLineNbr.ForeColor = System.Drawing.Color.Teal
        Me.lblVbLineNbr.Location = New System.Drawing.Point(-106, 217)
        Me.lblVbLineNbr.Name = "lblVbLineNbr"
        Me.lblVbLineNbr.Size = New System.Drawing.Size(53, 16)
        Me.lblVbLineNbr.TabIndex = 85
        Me.lblVbLineNbr.Text = "88888"
        Me.lblVbLineNbr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVbLine
        '
        Me.lblVbLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVbLine.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.lblVbLine.Location = New System.Drawing.Point(72, 148)
        Me.lblVbLine.Name = "lblVbLine"
        Me.lblVbLine.Size = New System.Drawing.Size(488, 48)
        Me.lblVbLine.TabIndex = 86
        Me.lblVbLine.Tag = "VB Line Text"
        Me.lblVbLine.Text = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.ForeColor = System.Drawing.Color.Teal
        Me.Label3.Location = New System.Drawing.Point(-6, 214)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(5, 16)
        Me.Label3.TabIndex = 83
        Me.Label3.Text = "88888"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCsLineBefore
        '
        Me.lblCsLineBefore.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCsLineBefore.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.lblCsLineBefore.Location = New System.Drawing.Point(72, 220)
        Me.lblCsLineBefore.Name = "lblCsLineBefore"
        Me.lblCsLineBefore.Size = New System.Drawing.Size(488, 48)
        Me.lblCsLineBefore.TabIndex = 79
        Me.lblCsLineBefore.Tag = "C# Line Text"
        Me.lblCsLineBefore.Text = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"
        '
        'lblCsLineNumber
        '
        Me.lblCsLineNumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCsLineNumber.ForeColor = System.Drawing.Color.Teal
        Me.lblCsLineNumber.Location = New System.Drawing.Point(16, 220)
        Me.lblCsLineNumber.Name = "lblCsLineNumber"
        Me.lblCsLineNumber.Size = New System.Drawing.Size(48, 16)
        Me.lblCsLineNumber.TabIndex = 93
        Me.lblCsLineNumber.Tag = "C# Line Nbr"
        Me.lblCsLineNumber.Text = "88888"
        Me.lblCsLineNumber.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnCancel
        '
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.ImageIndex = 32
        Me.btnCancel.Location = New System.Drawing.Point(8, 384)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(56, 24)
        Me.btnCancel.TabIndex = 92
        Me.btnCancel.Text = "Close"
        '
        'lblErrorCode
        '
        Me.lblErrorCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblErrorCode.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.lblErrorCode.Location = New System.Drawing.Point(72, 48)
        Me.lblErrorCode.Name = "lblErrorCode"
        Me.lblErrorCode.Size = New System.Drawing.Size(376, 16)
        Me.lblErrorCode.TabIndex = 90
        Me.lblErrorCode.Tag = "Error Nbr"
        Me.lblErrorCode.Text = "Error Code"
        '
        'Label15
        '
        Me.Label15.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label15.Location = New System.Drawing.Point(8, 48)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(64, 16)
        Me.Label15.TabIndex = 89
        Me.Label15.Text = "Error Code:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.lblTitle)
        Me.Panel1.Controls.Add(Me.lblSeverityIcon)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(568, 40)
        Me.Panel1.TabIndex = 88
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(48, 13)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(240, 19)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "C# Compiler Error Fix"
        '
        'lblSeverityIcon
        '
        Me.lblSeverityIcon.BackColor = System.Drawing.Color.White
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
        Me.lblDescription.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(72, 72)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(488, 56)
        Me.lblDescription.TabIndex = 77
        Me.lblDescription.Tag = "Error Message"
        Me.lblDescription.Text = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"
        '
        'Label11
        '
        Me.Label11.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label11.Location = New System.Drawing.Point(8, 72)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(64, 16)
        Me.Label11.TabIndex = 76
        Me.Label11.Text = "Error Text:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCsLineNbr
        '
        Me.lblCsLineNbr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCsLineNbr.ForeColor = System.Drawing.Color.Teal
        Me.lblCsLineNbr.Location = New System.Drawing.Point(-6, 302)
        Me.lblCsLineNbr.Name = "lblCsLineNbr"
        Me.lblCsLineNbr.Size = New System.Drawing.Size(5, 16)
        Me.lblCsLineNbr.TabIndex = 75
        Me.lblCsLineNbr.Text = "8888"
        Me.lblCsLineNbr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label17.Location = New System.Drawing.Point(8, 128)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(114, 16)
        Me.Label17.TabIndex = 74
        Me.Label17.Text = "Original VB.Net Line:"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblVbLineNumber
        '
        Me.lblVbLineNumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVbLineNumber.ForeColor = System.Drawing.Color.Teal
        Me.lblVbLineNumber.Location = New System.Drawing.Point(16, 148)
        Me.lblVbLineNumber.Name = "lblVbLineNumber"
        Me.lblVbLineNumber.Size = New System.Drawing.Size(48, 16)
        Me.lblVbLineNumber.TabIndex = 94
        Me.lblVbLineNumber.Tag = "C# Line Nbr"
        Me.lblVbLineNumber.Text = "88888"
        Me.lblVbLineNumber.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTargetLineBefore
        '
        Me.lblTargetLineBefore.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTargetLineBefore.Location = New System.Drawing.Point(8, 200)
        Me.lblTargetLineBefore.Name = "lblTargetLineBefore"
        Me.lblTargetLineBefore.Size = New System.Drawing.Size(104, 16)
        Me.lblTargetLineBefore.TabIndex = 78
        Me.lblTargetLineBefore.Text = "C# Line Before:"
        Me.lblTargetLineBefore.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSeverityPrompt
        '
        Me.lblSeverityPrompt.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSeverityPrompt.Location = New System.Drawing.Point(-122, 25)
        Me.lblSeverityPrompt.Name = "lblSeverityPrompt"
        Me.lblSeverityPrompt.Size = New System.Drawing.Size(69, 16)
        Me.lblSeverityPrompt.TabIndex = 69
        Me.lblSeverityPrompt.Text = "Severity:"
        Me.lblSeverityPrompt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label9.Location = New System.Drawing.Point(-82, 49)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(69, 16)
        Me.Label9.TabIndex = 70
        Me.Label9.Text = "Severity:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTargetLineAfter
        '
        Me.lblTargetLineAfter.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTargetLineAfter.Location = New System.Drawing.Point(8, 280)
        Me.lblTargetLineAfter.Name = "lblTargetLineAfter"
        Me.lblTargetLineAfter.Size = New System.Drawing.Size(104, 16)
        Me.lblTargetLineAfter.TabIndex = 95
        Me.lblTargetLineAfter.Text = "C# Line After:"
        Me.lblTargetLineAfter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCsLineAfter
        '
        Me.lblCsLineAfter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCsLineAfter.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.lblCsLineAfter.Location = New System.Drawing.Point(72, 304)
        Me.lblCsLineAfter.Name = "lblCsLineAfter"
        Me.lblCsLineAfter.Size = New System.Drawing.Size(488, 48)
        Me.lblCsLineAfter.TabIndex = 96
        Me.lblCsLineAfter.Tag = "C# Line Text"
        Me.lblCsLineAfter.Text = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"
        '
        'lblCsLineNbr2
        '
        Me.lblCsLineNbr2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCsLineNbr2.ForeColor = System.Drawing.Color.Teal
        Me.lblCsLineNbr2.Location = New System.Drawing.Point(16, 304)
        Me.lblCsLineNbr2.Name = "lblCsLineNbr2"
        Me.lblCsLineNbr2.Size = New System.Drawing.Size(48, 16)
        Me.lblCsLineNbr2.TabIndex = 97
        Me.lblCsLineNbr2.Tag = "C# Line Nbr"
        Me.lblCsLineNbr2.Text = "88888"
        Me.lblCsLineNbr2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmCompilerErrorFix
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(568, 413)
        Me.Controls.Add(Me.lblCsLineAfter)
        Me.Controls.Add(Me.lblCsLineNbr2)
        Me.Controls.Add(Me.lblTargetLineAfter)
        Me.Controls.Add(Me.lblCsLineBefore)
        Me.Controls.Add(Me.lblCsLineNumber)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblErrorCode)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.lblCsLineNbr)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.lblVbLineNumber)
        Me.Controls.Add(Me.lblTargetLineBefore)
        Me.Controls.Add(Me.lblSeverityPrompt)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.lblVbLineNbr)
        Me.Controls.Add(Me.lblVbLine)
        Me.Controls.Add(Me.Label3)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCompilerErrorFix"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Compiler Error Fix"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
