Partial Class frmConvertingMultipleProjects
#Region "Windows Form Designer generated code "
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
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmConvertingMultipleProjects))
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlTrialLimitExceeded = New System.Windows.Forms.Panel
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Label37 = New System.Windows.Forms.Label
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
        Me.lblCongratulations = New System.Windows.Forms.Label
        Me.llClose = New System.Windows.Forms.LinkLabel
        Me.Label5 = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pbStatus = New System.Windows.Forms.ProgressBar
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lblConvertingMsg = New System.Windows.Forms.Label
        Me.lblProjectNo = New System.Windows.Forms.Label
        Me.lblConvertingMultiple = New System.Windows.Forms.Label
        Me.sbStatus = New System.Windows.Forms.StatusBar
        Me.sbpStatus = New System.Windows.Forms.StatusBarPanel
        Me.sbpConverting = New System.Windows.Forms.StatusBarPanel
        Me.sbpTime = New System.Windows.Forms.StatusBarPanel
        Me.Label6 = New System.Windows.Forms.Label
        Me.pnlConverting = New System.Windows.Forms.Panel
        Me.lblEstimatedTimeLeft = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblYourProjectsBeingConverted = New System.Windows.Forms.Label
        Me.pnlNoCompilerErrors = New System.Windows.Forms.Panel
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.lblCongratulations2 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.lblProjectsWithProblems = New System.Windows.Forms.Label
        Me.lblProjectsSuccessful = New System.Windows.Forms.Label
        Me.lblProjectsWithErrors = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.lblManuallyFixCompilerErrors = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.lblBuyFullVersionAndTryAgain = New System.Windows.Forms.Label
        Me.lblProjectsExceedingTrialPrompt = New System.Windows.Forms.Label
        Me.lblProjectsExceedingTrialLimitation = New System.Windows.Forms.Label
        Me.lblPctAccurate = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.lblCsLinesInError = New System.Windows.Forms.Label
        Me.lblTargetLinesInError = New System.Windows.Forms.Label
        Me.lblCsLines = New System.Windows.Forms.Label
        Me.lblTotalTargetLines = New System.Windows.Forms.Label
        Me.lblVBLines = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.pnlTrialLimitExceeded.SuspendLayout()
        Me.pnlCompilerErrors.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.sbpStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpConverting, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlConverting.SuspendLayout()
        Me.pnlNoCompilerErrors.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList2
        '
        Me.ImageList2.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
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
        Me.pnlTrialLimitExceeded.Location = New System.Drawing.Point(192, 368)
        Me.pnlTrialLimitExceeded.Name = "pnlTrialLimitExceeded"
        Me.pnlTrialLimitExceeded.Size = New System.Drawing.Size(159, 210)
        Me.pnlTrialLimitExceeded.TabIndex = 73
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
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(24, 24)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'Label37
        '
        Me.Label37.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label37.Location = New System.Drawing.Point(8, 32)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(144, 56)
        Me.Label37.TabIndex = 0
        Me.Label37.Text = "Unfortunately, your project could not be converted because it is longer than the " & _
            "trial limit of 700 lines.  "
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
        Me.pnlCompilerErrors.Controls.Add(Me.lblCongratulations)
        Me.pnlCompilerErrors.Location = New System.Drawing.Point(416, 368)
        Me.pnlCompilerErrors.Name = "pnlCompilerErrors"
        Me.pnlCompilerErrors.Size = New System.Drawing.Size(159, 210)
        Me.pnlCompilerErrors.TabIndex = 72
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
        'lblCongratulations
        '
        Me.lblCongratulations.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblCongratulations.Location = New System.Drawing.Point(8, 8)
        Me.lblCongratulations.Name = "lblCongratulations"
        Me.lblCongratulations.Size = New System.Drawing.Size(144, 48)
        Me.lblCongratulations.TabIndex = 0
        Me.lblCongratulations.Text = "Congratulations - Your projects were converted to C#!  You should now:"
        '
        'llClose
        '
        Me.llClose.Image = CType(resources.GetObject("llClose.Image"), System.Drawing.Image)
        Me.llClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.llClose.Location = New System.Drawing.Point(312, 328)
        Me.llClose.Name = "llClose"
        Me.llClose.Size = New System.Drawing.Size(48, 16)
        Me.llClose.TabIndex = 66
        Me.llClose.TabStop = True
        Me.llClose.Text = "Close"
        ' Mono places a LinkLabel's right-aligned text outside the label (nothing drawn, nothing to click).
        Me.llClose.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.llClose.Visible = False
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(168, 80)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(216, 16)
        Me.Label5.TabIndex = 61
        Me.Label5.Text = "Projects Converted Successfully:"
        '
        'Timer1
        '
        '
        'pbStatus
        '
        Me.pbStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbStatus.Location = New System.Drawing.Point(168, 351)
        Me.pbStatus.Name = "pbStatus"
        Me.pbStatus.Size = New System.Drawing.Size(344, 24)
        Me.pbStatus.TabIndex = 59
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.lblConvertingMsg)
        Me.Panel2.Controls.Add(Me.lblProjectNo)
        Me.Panel2.Controls.Add(Me.lblConvertingMultiple)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(520, 64)
        Me.Panel2.TabIndex = 57
        '
        'lblConvertingMsg
        '
        Me.lblConvertingMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConvertingMsg.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblConvertingMsg.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblConvertingMsg.ImageIndex = 0
        Me.lblConvertingMsg.ImageList = Me.ImageList2
        Me.lblConvertingMsg.Location = New System.Drawing.Point(21, 40)
        Me.lblConvertingMsg.Name = "lblConvertingMsg"
        Me.lblConvertingMsg.Size = New System.Drawing.Size(448, 16)
        Me.lblConvertingMsg.TabIndex = 2
        Me.lblConvertingMsg.Text = "      Converting: project"
        Me.lblConvertingMsg.Visible = False
        '
        'lblProjectNo
        '
        Me.lblProjectNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProjectNo.ForeColor = System.Drawing.Color.Blue
        Me.lblProjectNo.Location = New System.Drawing.Point(248, 17)
        Me.lblProjectNo.Name = "lblProjectNo"
        Me.lblProjectNo.Size = New System.Drawing.Size(200, 16)
        Me.lblProjectNo.TabIndex = 1
        Me.lblProjectNo.Text = "(0 of 0)"
        '
        'lblConvertingMultiple
        '
        Me.lblConvertingMultiple.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConvertingMultiple.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblConvertingMultiple.ImageIndex = 0
        Me.lblConvertingMultiple.ImageList = Me.ImageList1
        Me.lblConvertingMultiple.Location = New System.Drawing.Point(8, 9)
        Me.lblConvertingMultiple.Name = "lblConvertingMultiple"
        Me.lblConvertingMultiple.Size = New System.Drawing.Size(224, 32)
        Me.lblConvertingMultiple.TabIndex = 0
        Me.lblConvertingMultiple.Text = "Converting Multiple Projects to C#"
        Me.lblConvertingMultiple.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'sbStatus
        '
        Me.sbStatus.Location = New System.Drawing.Point(0, 383)
        Me.sbStatus.Name = "sbStatus"
        Me.sbStatus.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sbpStatus, Me.sbpConverting, Me.sbpTime})
        Me.sbStatus.ShowPanels = True
        Me.sbStatus.Size = New System.Drawing.Size(520, 22)
        Me.sbStatus.TabIndex = 60
        Me.sbStatus.Text = "Ready"
        '
        'sbpStatus
        '
        Me.sbpStatus.Icon = CType(resources.GetObject("sbpStatus.Icon"), System.Drawing.Icon)
        Me.sbpStatus.Width = 156
        '
        'sbpConverting
        '
        Me.sbpConverting.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.sbpConverting.Icon = CType(resources.GetObject("sbpConverting.Icon"), System.Drawing.Icon)
        Me.sbpConverting.Width = 288
        '
        'sbpTime
        '
        Me.sbpTime.Icon = CType(resources.GetObject("sbpTime.Icon"), System.Drawing.Icon)
        Me.sbpTime.Text = "00:00"
        Me.sbpTime.Width = 60
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(168, 160)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(264, 16)
        Me.Label6.TabIndex = 62
        Me.Label6.Text = "Projects Not Converted (Critical Problems):"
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
        Me.pnlConverting.Controls.Add(Me.lblYourProjectsBeingConverted)
        Me.pnlConverting.Location = New System.Drawing.Point(0, 64)
        Me.pnlConverting.Name = "pnlConverting"
        Me.pnlConverting.Size = New System.Drawing.Size(159, 319)
        Me.pnlConverting.TabIndex = 58
        '
        'lblEstimatedTimeLeft
        '
        Me.lblEstimatedTimeLeft.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblEstimatedTimeLeft.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblEstimatedTimeLeft.Location = New System.Drawing.Point(40, 287)
        Me.lblEstimatedTimeLeft.Name = "lblEstimatedTimeLeft"
        Me.lblEstimatedTimeLeft.Size = New System.Drawing.Size(112, 16)
        Me.lblEstimatedTimeLeft.TabIndex = 4
        Me.lblEstimatedTimeLeft.Text = "0 Minutes"
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label9.Location = New System.Drawing.Point(40, 271)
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
        Me.Label4.Location = New System.Drawing.Point(8, 271)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 24)
        Me.Label4.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(144, 56)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "There may be intermittant pauses as your projects are being converted."
        '
        'lblYourProjectsBeingConverted
        '
        Me.lblYourProjectsBeingConverted.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblYourProjectsBeingConverted.Location = New System.Drawing.Point(8, 16)
        Me.lblYourProjectsBeingConverted.Name = "lblYourProjectsBeingConverted"
        Me.lblYourProjectsBeingConverted.Size = New System.Drawing.Size(144, 32)
        Me.lblYourProjectsBeingConverted.TabIndex = 0
        Me.lblYourProjectsBeingConverted.Text = "Your projects are now being converted to C#."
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
        Me.pnlNoCompilerErrors.Controls.Add(Me.lblCongratulations2)
        Me.pnlNoCompilerErrors.Location = New System.Drawing.Point(528, 72)
        Me.pnlNoCompilerErrors.Name = "pnlNoCompilerErrors"
        Me.pnlNoCompilerErrors.Size = New System.Drawing.Size(159, 232)
        Me.pnlNoCompilerErrors.TabIndex = 71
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
        Me.Label7.Location = New System.Drawing.Point(40, 206)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(112, 16)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Done"
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label8.Location = New System.Drawing.Point(40, 190)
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
        Me.Label10.Location = New System.Drawing.Point(8, 190)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(24, 24)
        Me.Label10.TabIndex = 2
        '
        'lblCongratulations2
        '
        Me.lblCongratulations2.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblCongratulations2.Location = New System.Drawing.Point(8, 8)
        Me.lblCongratulations2.Name = "lblCongratulations2"
        Me.lblCongratulations2.Size = New System.Drawing.Size(144, 72)
        Me.lblCongratulations2.TabIndex = 0
        Me.lblCongratulations2.Text = "Congratulations - all your projects were successfully converted to C# without an" & _
            "y compiler errors!  You should now:"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(168, 96)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(200, 16)
        Me.Label12.TabIndex = 70
        Me.Label12.Text = "(Check Runtime Behavour)"
        '
        'lblProjectsWithProblems
        '
        Me.lblProjectsWithProblems.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblProjectsWithProblems.Location = New System.Drawing.Point(408, 160)
        Me.lblProjectsWithProblems.Name = "lblProjectsWithProblems"
        Me.lblProjectsWithProblems.Size = New System.Drawing.Size(48, 16)
        Me.lblProjectsWithProblems.TabIndex = 64
        Me.lblProjectsWithProblems.Text = "0"
        Me.lblProjectsWithProblems.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblProjectsSuccessful
        '
        Me.lblProjectsSuccessful.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblProjectsSuccessful.Location = New System.Drawing.Point(408, 80)
        Me.lblProjectsSuccessful.Name = "lblProjectsSuccessful"
        Me.lblProjectsSuccessful.Size = New System.Drawing.Size(48, 16)
        Me.lblProjectsSuccessful.TabIndex = 74
        Me.lblProjectsSuccessful.Text = "0"
        Me.lblProjectsSuccessful.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblProjectsWithErrors
        '
        Me.lblProjectsWithErrors.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblProjectsWithErrors.Location = New System.Drawing.Point(408, 120)
        Me.lblProjectsWithErrors.Name = "lblProjectsWithErrors"
        Me.lblProjectsWithErrors.Size = New System.Drawing.Size(48, 16)
        Me.lblProjectsWithErrors.TabIndex = 76
        Me.lblProjectsWithErrors.Text = "0"
        Me.lblProjectsWithErrors.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(168, 120)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(200, 16)
        Me.Label30.TabIndex = 75
        Me.Label30.Text = "Projects Converted With Errors:"
        '
        'lblManuallyFixCompilerErrors
        '
        Me.lblManuallyFixCompilerErrors.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblManuallyFixCompilerErrors.Location = New System.Drawing.Point(168, 136)
        Me.lblManuallyFixCompilerErrors.Name = "lblManuallyFixCompilerErrors"
        Me.lblManuallyFixCompilerErrors.Size = New System.Drawing.Size(200, 16)
        Me.lblManuallyFixCompilerErrors.TabIndex = 77
        Me.lblManuallyFixCompilerErrors.Text = "(Manually Fix C# Compiler Errors)"
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(168, 176)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(200, 16)
        Me.Label32.TabIndex = 78
        Me.Label32.Text = "(Fix Problems and Convert Again)"
        '
        'lblBuyFullVersionAndTryAgain
        '
        Me.lblBuyFullVersionAndTryAgain.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBuyFullVersionAndTryAgain.Location = New System.Drawing.Point(168, 216)
        Me.lblBuyFullVersionAndTryAgain.Name = "lblBuyFullVersionAndTryAgain"
        Me.lblBuyFullVersionAndTryAgain.Size = New System.Drawing.Size(208, 16)
        Me.lblBuyFullVersionAndTryAgain.TabIndex = 81
        Me.lblBuyFullVersionAndTryAgain.Text = "(Buy Full Version and Convert Again)"
        '
        'lblProjectsExceedingTrialPrompt
        '
        Me.lblProjectsExceedingTrialPrompt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProjectsExceedingTrialPrompt.Location = New System.Drawing.Point(168, 200)
        Me.lblProjectsExceedingTrialPrompt.Name = "lblProjectsExceedingTrialPrompt"
        Me.lblProjectsExceedingTrialPrompt.Size = New System.Drawing.Size(264, 16)
        Me.lblProjectsExceedingTrialPrompt.TabIndex = 79
        Me.lblProjectsExceedingTrialPrompt.Text = "Projects Exceeding Trial Limitation:"
        '
        'lblProjectsExceedingTrialLimitation
        '
        Me.lblProjectsExceedingTrialLimitation.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblProjectsExceedingTrialLimitation.Location = New System.Drawing.Point(408, 200)
        Me.lblProjectsExceedingTrialLimitation.Name = "lblProjectsExceedingTrialLimitation"
        Me.lblProjectsExceedingTrialLimitation.Size = New System.Drawing.Size(48, 16)
        Me.lblProjectsExceedingTrialLimitation.TabIndex = 80
        Me.lblProjectsExceedingTrialLimitation.Text = "0"
        Me.lblProjectsExceedingTrialLimitation.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPctAccurate
        '
        Me.lblPctAccurate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblPctAccurate.Location = New System.Drawing.Point(368, 304)
        Me.lblPctAccurate.Name = "lblPctAccurate"
        Me.lblPctAccurate.Size = New System.Drawing.Size(88, 16)
        Me.lblPctAccurate.TabIndex = 90
        Me.lblPctAccurate.Text = "0"
        Me.lblPctAccurate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label41
        '
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(184, 304)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(160, 16)
        Me.Label41.TabIndex = 89
        Me.Label41.Text = "d) Percent Accurate: (b - c) / b"
        '
        'lblCsLinesInError
        '
        Me.lblCsLinesInError.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblCsLinesInError.Location = New System.Drawing.Point(368, 288)
        Me.lblCsLinesInError.Name = "lblCsLinesInError"
        Me.lblCsLinesInError.Size = New System.Drawing.Size(88, 16)
        Me.lblCsLinesInError.TabIndex = 88
        Me.lblCsLinesInError.Text = "0"
        Me.lblCsLinesInError.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTargetLinesInError
        '
        Me.lblTargetLinesInError.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTargetLinesInError.Location = New System.Drawing.Point(184, 288)
        Me.lblTargetLinesInError.Name = "lblTargetLinesInError"
        Me.lblTargetLinesInError.Size = New System.Drawing.Size(120, 16)
        Me.lblTargetLinesInError.TabIndex = 87
        Me.lblTargetLinesInError.Text = "c) C# Lines in Error:"
        '
        'lblCsLines
        '
        Me.lblCsLines.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblCsLines.Location = New System.Drawing.Point(368, 272)
        Me.lblCsLines.Name = "lblCsLines"
        Me.lblCsLines.Size = New System.Drawing.Size(88, 16)
        Me.lblCsLines.TabIndex = 86
        Me.lblCsLines.Text = "0"
        Me.lblCsLines.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotalTargetLines
        '
        Me.lblTotalTargetLines.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalTargetLines.Location = New System.Drawing.Point(184, 272)
        Me.lblTotalTargetLines.Name = "lblTotalTargetLines"
        Me.lblTotalTargetLines.Size = New System.Drawing.Size(112, 16)
        Me.lblTotalTargetLines.TabIndex = 85
        Me.lblTotalTargetLines.Text = "b) Total C# Lines"
        '
        'lblVBLines
        '
        Me.lblVBLines.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblVBLines.Location = New System.Drawing.Point(368, 256)
        Me.lblVBLines.Name = "lblVBLines"
        Me.lblVBLines.Size = New System.Drawing.Size(88, 16)
        Me.lblVBLines.TabIndex = 84
        Me.lblVBLines.Text = "0"
        Me.lblVBLines.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(184, 256)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(128, 16)
        Me.Label29.TabIndex = 83
        Me.Label29.Text = "a) Total VB.Net Lines"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(168, 240)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(104, 16)
        Me.Label11.TabIndex = 82
        Me.Label11.Text = "Lines of Code:"
        '
        'frmConvertingMultipleProjects
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(520, 405)
        Me.Controls.Add(Me.lblPctAccurate)
        Me.Controls.Add(Me.Label41)
        Me.Controls.Add(Me.lblCsLinesInError)
        Me.Controls.Add(Me.lblTargetLinesInError)
        Me.Controls.Add(Me.lblCsLines)
        Me.Controls.Add(Me.lblTotalTargetLines)
        Me.Controls.Add(Me.lblVBLines)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.lblBuyFullVersionAndTryAgain)
        Me.Controls.Add(Me.lblProjectsExceedingTrialPrompt)
        Me.Controls.Add(Me.lblProjectsExceedingTrialLimitation)
        Me.Controls.Add(Me.Label32)
        Me.Controls.Add(Me.lblManuallyFixCompilerErrors)
        Me.Controls.Add(Me.lblProjectsWithErrors)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.lblProjectsSuccessful)
        Me.Controls.Add(Me.llClose)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.pbStatus)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.sbStatus)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.pnlConverting)
        Me.Controls.Add(Me.pnlNoCompilerErrors)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.lblProjectsWithProblems)
        Me.Controls.Add(Me.pnlTrialLimitExceeded)
        Me.Controls.Add(Me.pnlCompilerErrors)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmConvertingMultipleProjects"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Converting Multiple Projects"
        Me.pnlTrialLimitExceeded.ResumeLayout(False)
        Me.pnlCompilerErrors.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.sbpStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpConverting, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlConverting.ResumeLayout(False)
        Me.pnlNoCompilerErrors.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
	Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
	Friend WithEvents pnlTrialLimitExceeded As System.Windows.Forms.Panel
	Friend WithEvents Label28 As System.Windows.Forms.Label
	Friend WithEvents Label34 As System.Windows.Forms.Label
	Friend WithEvents Label35 As System.Windows.Forms.Label
	Friend WithEvents Label36 As System.Windows.Forms.Label
	Friend WithEvents Label37 As System.Windows.Forms.Label
	Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
	Friend WithEvents pnlCompilerErrors As System.Windows.Forms.Panel
	Friend WithEvents Label26 As System.Windows.Forms.Label
	Friend WithEvents Label27 As System.Windows.Forms.Label
	Friend WithEvents Label18 As System.Windows.Forms.Label
	Friend WithEvents Label19 As System.Windows.Forms.Label
	Friend WithEvents Label20 As System.Windows.Forms.Label
	Friend WithEvents Label21 As System.Windows.Forms.Label
	Friend WithEvents Label22 As System.Windows.Forms.Label
	Friend WithEvents Label23 As System.Windows.Forms.Label
	Friend WithEvents Label24 As System.Windows.Forms.Label
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents Timer1 As System.Windows.Forms.Timer
	Friend WithEvents pbStatus As System.Windows.Forms.ProgressBar
	Friend WithEvents Panel2 As System.Windows.Forms.Panel
	Friend WithEvents sbStatus As System.Windows.Forms.StatusBar
	Friend WithEvents sbpStatus As System.Windows.Forms.StatusBarPanel
	Friend WithEvents sbpTime As System.Windows.Forms.StatusBarPanel
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents pnlConverting As System.Windows.Forms.Panel
	Friend WithEvents lblEstimatedTimeLeft As System.Windows.Forms.Label
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents pnlNoCompilerErrors As System.Windows.Forms.Panel
	Friend WithEvents Label17 As System.Windows.Forms.Label
	Friend WithEvents Label16 As System.Windows.Forms.Label
	Friend WithEvents Label15 As System.Windows.Forms.Label
	Friend WithEvents Label13 As System.Windows.Forms.Label
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents Label10 As System.Windows.Forms.Label
	Friend WithEvents Label12 As System.Windows.Forms.Label
	Friend WithEvents Label30 As System.Windows.Forms.Label
	Friend WithEvents Label32 As System.Windows.Forms.Label
	Friend WithEvents llClose As System.Windows.Forms.LinkLabel
	Friend WithEvents lblProjectsSuccessful As System.Windows.Forms.Label
	Friend WithEvents lblProjectsWithErrors As System.Windows.Forms.Label
	Friend WithEvents lblProjectsExceedingTrialLimitation As System.Windows.Forms.Label
	Friend WithEvents lblBuyFullVersionAndTryAgain As System.Windows.Forms.Label
	Friend WithEvents lblProjectsExceedingTrialPrompt As System.Windows.Forms.Label
	Friend WithEvents lblProjectNo As System.Windows.Forms.Label
	Friend WithEvents lblProjectsWithProblems As System.Windows.Forms.Label
	Friend WithEvents lblConvertingMsg As System.Windows.Forms.Label
	Friend WithEvents lblPctAccurate As System.Windows.Forms.Label
	Friend WithEvents Label41 As System.Windows.Forms.Label
	Friend WithEvents lblCsLinesInError As System.Windows.Forms.Label
	Friend WithEvents lblCsLines As System.Windows.Forms.Label
	Friend WithEvents lblVBLines As System.Windows.Forms.Label
	Friend WithEvents Label29 As System.Windows.Forms.Label
	Friend WithEvents Label11 As System.Windows.Forms.Label
	Friend WithEvents sbpConverting As System.Windows.Forms.StatusBarPanel
	Friend WithEvents lblYourProjectsBeingConverted As System.Windows.Forms.Label
	Friend WithEvents lblTotalTargetLines As System.Windows.Forms.Label
	Friend WithEvents lblTargetLinesInError As System.Windows.Forms.Label
	Friend WithEvents lblCongratulations As System.Windows.Forms.Label
	Friend WithEvents lblConvertingMultiple As System.Windows.Forms.Label
    Friend WithEvents lblCongratulations2 As System.Windows.Forms.Label
    Friend WithEvents lblManuallyFixCompilerErrors As System.Windows.Forms.Label
#End Region
End Class
