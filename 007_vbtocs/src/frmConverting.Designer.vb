Partial Class frmConverting
#Region " Windows Form Designer generated code "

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

	Friend WithEvents Panel2 As System.Windows.Forms.Panel
	Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents sbStatus As System.Windows.Forms.StatusBar
	Friend WithEvents sbpStatus As System.Windows.Forms.StatusBarPanel
	Friend WithEvents sbpTime As System.Windows.Forms.StatusBarPanel
	Friend WithEvents Timer1 As System.Windows.Forms.Timer
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
	Friend WithEvents Label11 As System.Windows.Forms.Label
	Friend WithEvents Label12 As System.Windows.Forms.Label
	Friend WithEvents pbStatus As System.Windows.Forms.ProgressBar
	Friend WithEvents lblEstimatedTimeLeft As System.Windows.Forms.Label
	Friend WithEvents lblCompilerErrors As System.Windows.Forms.Label
	Friend WithEvents lblConversionNotes As System.Windows.Forms.Label
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents Label10 As System.Windows.Forms.Label
	Friend WithEvents Label13 As System.Windows.Forms.Label
	Friend WithEvents Label15 As System.Windows.Forms.Label
	Friend WithEvents Label16 As System.Windows.Forms.Label
	Friend WithEvents Label17 As System.Windows.Forms.Label
	Friend WithEvents pnlNoCompilerErrors As System.Windows.Forms.Panel
	Friend WithEvents pnlCompilerErrors As System.Windows.Forms.Panel
	Friend WithEvents Label18 As System.Windows.Forms.Label
	Friend WithEvents Label19 As System.Windows.Forms.Label
	Friend WithEvents Label20 As System.Windows.Forms.Label
	Friend WithEvents Label21 As System.Windows.Forms.Label
	Friend WithEvents Label22 As System.Windows.Forms.Label
	Friend WithEvents Label23 As System.Windows.Forms.Label
	Friend WithEvents Label24 As System.Windows.Forms.Label
	Friend WithEvents Label26 As System.Windows.Forms.Label
	Friend WithEvents Label27 As System.Windows.Forms.Label
	Friend WithEvents pnlConverting As System.Windows.Forms.Panel
	Friend WithEvents pnlTrialLimitExceeded As System.Windows.Forms.Panel
	Friend WithEvents Label34 As System.Windows.Forms.Label
	Friend WithEvents Label35 As System.Windows.Forms.Label
	Friend WithEvents Label36 As System.Windows.Forms.Label
	Friend WithEvents Label37 As System.Windows.Forms.Label
	Friend WithEvents Label28 As System.Windows.Forms.Label
	Friend WithEvents btnViewResults As System.Windows.Forms.Button
	Friend WithEvents Label29 As System.Windows.Forms.Label
	Friend WithEvents Label30 As System.Windows.Forms.Label
	Friend WithEvents lblVBLines As System.Windows.Forms.Label
	Friend WithEvents lblCsLines As System.Windows.Forms.Label
	Friend WithEvents lblCsLinesInError As System.Windows.Forms.Label
	Friend WithEvents lblPctAccurate As System.Windows.Forms.Label
	Friend WithEvents Label41 As System.Windows.Forms.Label
	Friend WithEvents sbpConverting As System.Windows.Forms.StatusBarPanel
	Friend WithEvents lblConvertingProject As System.Windows.Forms.Label
	Friend WithEvents lblTotalTargetLines As System.Windows.Forms.Label
	Friend WithEvents lblTargetLinesInError As System.Windows.Forms.Label
	Friend WithEvents lblYourProjectBeingConverted As System.Windows.Forms.Label
    Friend WithEvents lblCongratulations As System.Windows.Forms.Label
    Friend WithEvents lblTargetCompilerErrors As System.Windows.Forms.Label
    Friend WithEvents lblCongratulations2 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmConverting))
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lblConvertingProject = New System.Windows.Forms.Label
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlConverting = New System.Windows.Forms.Panel
        Me.lblEstimatedTimeLeft = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblYourProjectBeingConverted = New System.Windows.Forms.Label
        Me.pbStatus = New System.Windows.Forms.ProgressBar
        Me.sbStatus = New System.Windows.Forms.StatusBar
        Me.sbpStatus = New System.Windows.Forms.StatusBarPanel
        Me.sbpConverting = New System.Windows.Forms.StatusBarPanel
        Me.sbpTime = New System.Windows.Forms.StatusBarPanel
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblTargetCompilerErrors = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblCompilerErrors = New System.Windows.Forms.Label
        Me.lblConversionNotes = New System.Windows.Forms.Label
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.pnlNoCompilerErrors = New System.Windows.Forms.Panel
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.lblCongratulations = New System.Windows.Forms.Label
        Me.pnlCompilerErrors = New System.Windows.Forms.Panel
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.lblCongratulations2 = New System.Windows.Forms.Label
        Me.pnlTrialLimitExceeded = New System.Windows.Forms.Panel
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.btnViewResults = New System.Windows.Forms.Button
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.lblVBLines = New System.Windows.Forms.Label
        Me.lblCsLines = New System.Windows.Forms.Label
        Me.lblTotalTargetLines = New System.Windows.Forms.Label
        Me.lblCsLinesInError = New System.Windows.Forms.Label
        Me.lblTargetLinesInError = New System.Windows.Forms.Label
        Me.lblPctAccurate = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.Panel2.SuspendLayout()
        Me.pnlConverting.SuspendLayout()
        CType(Me.sbpStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpConverting, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNoCompilerErrors.SuspendLayout()
        Me.pnlCompilerErrors.SuspendLayout()
        Me.pnlTrialLimitExceeded.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.lblConvertingProject)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(514, 48)
        Me.Panel2.TabIndex = 1
        '
        'lblConvertingProject
        '
        Me.lblConvertingProject.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConvertingProject.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblConvertingProject.ImageIndex = 0
        Me.lblConvertingProject.ImageList = Me.ImageList1
        Me.lblConvertingProject.Location = New System.Drawing.Point(8, 8)
        Me.lblConvertingProject.Name = "lblConvertingProject"
        Me.lblConvertingProject.Size = New System.Drawing.Size(163, 32)
        Me.lblConvertingProject.TabIndex = 0
        Me.lblConvertingProject.Text = "Converting Project to C#"
        Me.lblConvertingProject.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(24, 24)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'pnlConverting
        '
        Me.pnlConverting.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlConverting.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlConverting.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlConverting.Controls.Add(Me.lblEstimatedTimeLeft)
        Me.pnlConverting.Controls.Add(Me.Label9)
        Me.pnlConverting.Controls.Add(Me.Label4)
        Me.pnlConverting.Controls.Add(Me.Label3)
        Me.pnlConverting.Controls.Add(Me.lblYourProjectBeingConverted)
        Me.pnlConverting.Location = New System.Drawing.Point(0, 48)
        Me.pnlConverting.Name = "pnlConverting"
        Me.pnlConverting.Size = New System.Drawing.Size(159, 266)
        Me.pnlConverting.TabIndex = 3
        '
        'lblEstimatedTimeLeft
        '
        Me.lblEstimatedTimeLeft.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblEstimatedTimeLeft.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblEstimatedTimeLeft.Location = New System.Drawing.Point(40, 242)
        Me.lblEstimatedTimeLeft.Name = "lblEstimatedTimeLeft"
        Me.lblEstimatedTimeLeft.Size = New System.Drawing.Size(112, 16)
        Me.lblEstimatedTimeLeft.TabIndex = 4
        Me.lblEstimatedTimeLeft.Text = "0 Minutes"
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label9.Location = New System.Drawing.Point(40, 226)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(112, 24)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "Estimated Time Left:"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.ImageIndex = 2
        Me.Label4.ImageList = Me.ImageList1
        Me.Label4.Location = New System.Drawing.Point(8, 226)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 24)
        Me.Label4.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(144, 64)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "There may be intermittant pauses as the program is being converted."
        '
        'lblYourProjectBeingConverted
        '
        Me.lblYourProjectBeingConverted.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblYourProjectBeingConverted.Location = New System.Drawing.Point(8, 16)
        Me.lblYourProjectBeingConverted.Name = "lblYourProjectBeingConverted"
        Me.lblYourProjectBeingConverted.Size = New System.Drawing.Size(144, 32)
        Me.lblYourProjectBeingConverted.TabIndex = 0
        Me.lblYourProjectBeingConverted.Text = "Your project is now being converted to C#."
        '
        'pbStatus
        '
        Me.pbStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbStatus.Location = New System.Drawing.Point(176, 280)
        Me.pbStatus.Name = "pbStatus"
        Me.pbStatus.Size = New System.Drawing.Size(328, 24)
        Me.pbStatus.TabIndex = 4
        '
        'sbStatus
        '
        Me.sbStatus.Location = New System.Drawing.Point(0, 314)
        Me.sbStatus.Name = "sbStatus"
        Me.sbStatus.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sbpStatus, Me.sbpConverting, Me.sbpTime})
        Me.sbStatus.ShowPanels = True
        Me.sbStatus.Size = New System.Drawing.Size(514, 22)
        Me.sbStatus.TabIndex = 43
        Me.sbStatus.Text = "Ready"
        '
        'sbpStatus
        '
        Me.sbpStatus.Icon = CType(resources.GetObject("sbpStatus.Icon"), System.Drawing.Icon)
        '
        'sbpConverting
        '
        Me.sbpConverting.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.sbpConverting.Icon = CType(resources.GetObject("sbpConverting.Icon"), System.Drawing.Icon)
        Me.sbpConverting.Width = 338
        '
        'sbpTime
        '
        Me.sbpTime.Icon = CType(resources.GetObject("sbpTime.Icon"), System.Drawing.Icon)
        Me.sbpTime.Text = "00:00"
        Me.sbpTime.Width = 60
        '
        'Timer1
        '
        '
        'lblTargetCompilerErrors
        '
        Me.lblTargetCompilerErrors.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTargetCompilerErrors.Location = New System.Drawing.Point(176, 64)
        Me.lblTargetCompilerErrors.Name = "lblTargetCompilerErrors"
        Me.lblTargetCompilerErrors.Size = New System.Drawing.Size(152, 16)
        Me.lblTargetCompilerErrors.TabIndex = 44
        Me.lblTargetCompilerErrors.Text = "C# Compiler Errors:"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(176, 104)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(136, 16)
        Me.Label6.TabIndex = 45
        Me.Label6.Text = "Conversion Notes:"
        '
        'lblCompilerErrors
        '
        Me.lblCompilerErrors.BackColor = System.Drawing.SystemColors.Control
        Me.lblCompilerErrors.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblCompilerErrors.Location = New System.Drawing.Point(384, 64)
        Me.lblCompilerErrors.Name = "lblCompilerErrors"
        Me.lblCompilerErrors.Size = New System.Drawing.Size(48, 16)
        Me.lblCompilerErrors.TabIndex = 46
        Me.lblCompilerErrors.Text = "0"
        Me.lblCompilerErrors.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblConversionNotes
        '
        Me.lblConversionNotes.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblConversionNotes.Location = New System.Drawing.Point(384, 104)
        Me.lblConversionNotes.Name = "lblConversionNotes"
        Me.lblConversionNotes.Size = New System.Drawing.Size(48, 16)
        Me.lblConversionNotes.TabIndex = 47
        Me.lblConversionNotes.Text = "0"
        Me.lblConversionNotes.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ImageList2
        '
        Me.ImageList2.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(176, 80)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(176, 16)
        Me.Label11.TabIndex = 52
        Me.Label11.Text = "(Must be fixed manually)"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(176, 120)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(304, 24)
        Me.Label12.TabIndex = 53
        Me.Label12.Text = "(Things of interest which happened during conversion)"
        '
        'pnlNoCompilerErrors
        '
        Me.pnlNoCompilerErrors.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlNoCompilerErrors.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlNoCompilerErrors.Controls.Add(Me.Label17)
        Me.pnlNoCompilerErrors.Controls.Add(Me.Label16)
        Me.pnlNoCompilerErrors.Controls.Add(Me.Label15)
        Me.pnlNoCompilerErrors.Controls.Add(Me.Label13)
        Me.pnlNoCompilerErrors.Controls.Add(Me.Label7)
        Me.pnlNoCompilerErrors.Controls.Add(Me.Label8)
        Me.pnlNoCompilerErrors.Controls.Add(Me.Label10)
        Me.pnlNoCompilerErrors.Controls.Add(Me.lblCongratulations)
        Me.pnlNoCompilerErrors.Location = New System.Drawing.Point(608, 32)
        Me.pnlNoCompilerErrors.Name = "pnlNoCompilerErrors"
        Me.pnlNoCompilerErrors.Size = New System.Drawing.Size(159, 210)
        Me.pnlNoCompilerErrors.TabIndex = 54
        Me.pnlNoCompilerErrors.Visible = False
        '
        'Label17
        '
        Me.Label17.ImageIndex = 2
        Me.Label17.ImageList = Me.ImageList2
        Me.Label17.Location = New System.Drawing.Point(16, 120)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(16, 16)
        Me.Label17.TabIndex = 8
        '
        'Label16
        '
        Me.Label16.ImageIndex = 2
        Me.Label16.ImageList = Me.ImageList2
        Me.Label16.Location = New System.Drawing.Point(13, 80)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(16, 16)
        Me.Label16.TabIndex = 7
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(32, 120)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(112, 24)
        Me.Label15.TabIndex = 6
        Me.Label15.Text = "Test Runtime Behavour"
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(32, 80)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(112, 24)
        Me.Label13.TabIndex = 5
        Me.Label13.Text = "Review Conversion Notes"
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(40, 184)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(112, 16)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Done"
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label8.Location = New System.Drawing.Point(40, 168)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(112, 24)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Estimated Time Left:"
        '
        'Label10
        '
        Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label10.ImageIndex = 3
        Me.Label10.ImageList = Me.ImageList1
        Me.Label10.Location = New System.Drawing.Point(8, 168)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(24, 24)
        Me.Label10.TabIndex = 2
        '
        'lblCongratulations
        '
        Me.lblCongratulations.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblCongratulations.Location = New System.Drawing.Point(8, 8)
        Me.lblCongratulations.Name = "lblCongratulations"
        Me.lblCongratulations.Size = New System.Drawing.Size(144, 72)
        Me.lblCongratulations.TabIndex = 0
        Me.lblCongratulations.Text = "Congratulations - your project was successfully converted to C# without any compi" & _
            "ler errors!  You should now:"
        '
        'pnlCompilerErrors
        '
        Me.pnlCompilerErrors.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlCompilerErrors.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlCompilerErrors.Controls.Add(Me.Label26)
        Me.pnlCompilerErrors.Controls.Add(Me.Label27)
        Me.pnlCompilerErrors.Controls.Add(Me.Label18)
        Me.pnlCompilerErrors.Controls.Add(Me.Label19)
        Me.pnlCompilerErrors.Controls.Add(Me.Label20)
        Me.pnlCompilerErrors.Controls.Add(Me.Label21)
        Me.pnlCompilerErrors.Controls.Add(Me.Label22)
        Me.pnlCompilerErrors.Controls.Add(Me.Label23)
        Me.pnlCompilerErrors.Controls.Add(Me.Label24)
        Me.pnlCompilerErrors.Controls.Add(Me.lblCongratulations2)
        Me.pnlCompilerErrors.Location = New System.Drawing.Point(560, 288)
        Me.pnlCompilerErrors.Name = "pnlCompilerErrors"
        Me.pnlCompilerErrors.Size = New System.Drawing.Size(159, 210)
        Me.pnlCompilerErrors.TabIndex = 55
        Me.pnlCompilerErrors.Visible = False
        '
        'Label26
        '
        Me.Label26.ImageIndex = 2
        Me.Label26.ImageList = Me.ImageList2
        Me.Label26.Location = New System.Drawing.Point(13, 59)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(16, 16)
        Me.Label26.TabIndex = 10
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(32, 56)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(112, 32)
        Me.Label27.TabIndex = 9
        Me.Label27.Text = "Manually Fix Compiler Errors"
        '
        'Label18
        '
        Me.Label18.ImageIndex = 2
        Me.Label18.ImageList = Me.ImageList2
        Me.Label18.Location = New System.Drawing.Point(16, 130)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(16, 16)
        Me.Label18.TabIndex = 8
        '
        'Label19
        '
        Me.Label19.ImageIndex = 2
        Me.Label19.ImageList = Me.ImageList2
        Me.Label19.Location = New System.Drawing.Point(13, 94)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(16, 16)
        Me.Label19.TabIndex = 7
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(32, 128)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(112, 32)
        Me.Label20.TabIndex = 6
        Me.Label20.Text = "Test Runtime Behavour"
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(32, 92)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(112, 32)
        Me.Label21.TabIndex = 5
        Me.Label21.Text = "Review Conversion Notes"
        '
        'Label22
        '
        Me.Label22.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label22.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label22.Location = New System.Drawing.Point(40, 184)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(112, 16)
        Me.Label22.TabIndex = 4
        Me.Label22.Text = "Done"
        '
        'Label23
        '
        Me.Label23.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label23.Location = New System.Drawing.Point(40, 168)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(112, 24)
        Me.Label23.TabIndex = 3
        Me.Label23.Text = "Estimated Time Left:"
        '
        'Label24
        '
        Me.Label24.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label24.ImageIndex = 3
        Me.Label24.ImageList = Me.ImageList1
        Me.Label24.Location = New System.Drawing.Point(8, 168)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(24, 24)
        Me.Label24.TabIndex = 2
        '
        'lblCongratulations2
        '
        Me.lblCongratulations2.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblCongratulations2.Location = New System.Drawing.Point(8, 8)
        Me.lblCongratulations2.Name = "lblCongratulations2"
        Me.lblCongratulations2.Size = New System.Drawing.Size(144, 48)
        Me.lblCongratulations2.TabIndex = 0
        Me.lblCongratulations2.Text = "Congratulations - Your project was converted to C#!  You should now:"
        '
        'pnlTrialLimitExceeded
        '
        Me.pnlTrialLimitExceeded.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlTrialLimitExceeded.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTrialLimitExceeded.Controls.Add(Me.Label28)
        Me.pnlTrialLimitExceeded.Controls.Add(Me.Label34)
        Me.pnlTrialLimitExceeded.Controls.Add(Me.Label35)
        Me.pnlTrialLimitExceeded.Controls.Add(Me.Label36)
        Me.pnlTrialLimitExceeded.Controls.Add(Me.Label37)
        Me.pnlTrialLimitExceeded.Location = New System.Drawing.Point(616, 128)
        Me.pnlTrialLimitExceeded.Name = "pnlTrialLimitExceeded"
        Me.pnlTrialLimitExceeded.Size = New System.Drawing.Size(159, 210)
        Me.pnlTrialLimitExceeded.TabIndex = 56
        Me.pnlTrialLimitExceeded.Visible = False
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(8, 80)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(136, 48)
        Me.Label28.TabIndex = 5
        Me.Label28.Text = "You must purchase the full version to convert this program."
        '
        'Label34
        '
        Me.Label34.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label34.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label34.Location = New System.Drawing.Point(40, 184)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(112, 16)
        Me.Label34.TabIndex = 4
        Me.Label34.Text = "Done"
        '
        'Label35
        '
        Me.Label35.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label35.Location = New System.Drawing.Point(40, 168)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(112, 24)
        Me.Label35.TabIndex = 3
        Me.Label35.Text = "Estimated Time Left:"
        '
        'Label36
        '
        Me.Label36.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label36.ImageIndex = 4
        Me.Label36.ImageList = Me.ImageList1
        Me.Label36.Location = New System.Drawing.Point(8, 168)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(24, 24)
        Me.Label36.TabIndex = 2
        '
        'Label37
        '
        Me.Label37.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label37.Location = New System.Drawing.Point(8, 16)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(144, 56)
        Me.Label37.TabIndex = 0
        Me.Label37.Text = "Unfortunately, your project could not be converted because it is longer than the " & _
            "trial limit of 700 lines.  "
        '
        'btnViewResults
        '
        Me.btnViewResults.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnViewResults.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnViewResults.ImageIndex = 4
        Me.btnViewResults.ImageList = Me.ImageList2
        Me.btnViewResults.Location = New System.Drawing.Point(176, 240)
        Me.btnViewResults.Name = "btnViewResults"
        Me.btnViewResults.Size = New System.Drawing.Size(328, 32)
        Me.btnViewResults.TabIndex = 57
        Me.btnViewResults.Text = "View Conversion Results (Compiler Errors, Notes, etc.)"
        Me.btnViewResults.Visible = False
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(192, 163)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(128, 16)
        Me.Label29.TabIndex = 59
        Me.Label29.Text = "a) Total VB.Net Lines"
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(176, 147)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(104, 16)
        Me.Label30.TabIndex = 58
        Me.Label30.Text = "Lines of Code:"
        '
        'lblVBLines
        '
        Me.lblVBLines.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblVBLines.Location = New System.Drawing.Point(344, 163)
        Me.lblVBLines.Name = "lblVBLines"
        Me.lblVBLines.Size = New System.Drawing.Size(88, 16)
        Me.lblVBLines.TabIndex = 60
        Me.lblVBLines.Text = "0"
        Me.lblVBLines.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCsLines
        '
        Me.lblCsLines.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblCsLines.Location = New System.Drawing.Point(344, 179)
        Me.lblCsLines.Name = "lblCsLines"
        Me.lblCsLines.Size = New System.Drawing.Size(88, 16)
        Me.lblCsLines.TabIndex = 62
        Me.lblCsLines.Text = "0"
        Me.lblCsLines.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotalTargetLines
        '
        Me.lblTotalTargetLines.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalTargetLines.Location = New System.Drawing.Point(192, 179)
        Me.lblTotalTargetLines.Name = "lblTotalTargetLines"
        Me.lblTotalTargetLines.Size = New System.Drawing.Size(112, 16)
        Me.lblTotalTargetLines.TabIndex = 61
        Me.lblTotalTargetLines.Text = "b) Total C# Lines"
        '
        'lblCsLinesInError
        '
        Me.lblCsLinesInError.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblCsLinesInError.Location = New System.Drawing.Point(344, 195)
        Me.lblCsLinesInError.Name = "lblCsLinesInError"
        Me.lblCsLinesInError.Size = New System.Drawing.Size(88, 16)
        Me.lblCsLinesInError.TabIndex = 64
        Me.lblCsLinesInError.Text = "0"
        Me.lblCsLinesInError.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTargetLinesInError
        '
        Me.lblTargetLinesInError.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTargetLinesInError.Location = New System.Drawing.Point(192, 195)
        Me.lblTargetLinesInError.Name = "lblTargetLinesInError"
        Me.lblTargetLinesInError.Size = New System.Drawing.Size(120, 16)
        Me.lblTargetLinesInError.TabIndex = 63
        Me.lblTargetLinesInError.Text = "c) C# Lines in Error:"
        '
        'lblPctAccurate
        '
        Me.lblPctAccurate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblPctAccurate.Location = New System.Drawing.Point(344, 211)
        Me.lblPctAccurate.Name = "lblPctAccurate"
        Me.lblPctAccurate.Size = New System.Drawing.Size(88, 16)
        Me.lblPctAccurate.TabIndex = 66
        Me.lblPctAccurate.Text = "0"
        Me.lblPctAccurate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label41
        '
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(192, 211)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(160, 16)
        Me.Label41.TabIndex = 65
        Me.Label41.Text = "d) Percent Accurate: (b - c) / b"
        '
        'frmConverting
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(514, 336)
        Me.Controls.Add(Me.lblPctAccurate)
        Me.Controls.Add(Me.Label41)
        Me.Controls.Add(Me.lblCsLinesInError)
        Me.Controls.Add(Me.lblTargetLinesInError)
        Me.Controls.Add(Me.lblCsLines)
        Me.Controls.Add(Me.lblTotalTargetLines)
        Me.Controls.Add(Me.lblVBLines)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.btnViewResults)
        Me.Controls.Add(Me.pnlTrialLimitExceeded)
        Me.Controls.Add(Me.pnlCompilerErrors)
        Me.Controls.Add(Me.pnlNoCompilerErrors)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.lblConversionNotes)
        Me.Controls.Add(Me.lblCompilerErrors)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblTargetCompilerErrors)
        Me.Controls.Add(Me.sbStatus)
        Me.Controls.Add(Me.pbStatus)
        Me.Controls.Add(Me.pnlConverting)
        Me.Controls.Add(Me.Panel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmConverting"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Converting Project"
        Me.Panel2.ResumeLayout(False)
        Me.pnlConverting.ResumeLayout(False)
        CType(Me.sbpStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpConverting, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNoCompilerErrors.ResumeLayout(False)
        Me.pnlCompilerErrors.ResumeLayout(False)
        Me.pnlTrialLimitExceeded.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
