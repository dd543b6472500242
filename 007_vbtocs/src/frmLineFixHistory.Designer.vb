Partial Class frmLineFixHistory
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
    Friend WithEvents lvErrors As ReportListView.ReportListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblCsLineNbr As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblVbLineNbr As System.Windows.Forms.Label
    Friend WithEvents lblVbLineText As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents chTargetLineBefore As System.Windows.Forms.ColumnHeader
    Friend WithEvents chTargetLineAfter As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblTargetLineNbr As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmLineFixHistory))
        Me.lvErrors = New ReportListView.ReportListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.chTargetLineBefore = New System.Windows.Forms.ColumnHeader
        Me.chTargetLineAfter = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.lblTargetLineNbr = New System.Windows.Forms.Label
        Me.lblCsLineNbr = New System.Windows.Forms.Label
        Me.lblVbLineNbr = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblVbLineText = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lvErrors
        '
        Me.lvErrors.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvErrors.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.chTargetLineBefore, Me.chTargetLineAfter, Me.ColumnHeader5, Me.ColumnHeader6})
        Me.lvErrors.EvenColor = System.Drawing.Color.Lavender
        Me.lvErrors.FullRowSelect = True
        Me.lvErrors.GridLines = True
        Me.lvErrors.HideSelection = False
        Me.lvErrors.Location = New System.Drawing.Point(8, 48)
        Me.lvErrors.MultiSelect = False
        Me.lvErrors.Name = "lvErrors"
        Me.lvErrors.OddColor = System.Drawing.Color.White
        Me.lvErrors.Size = New System.Drawing.Size(648, 352)
        Me.lvErrors.TabIndex = 1
        Me.lvErrors.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Fix Nbr"
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Error"
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Error Description"
        Me.ColumnHeader3.Width = 210
        '
        'chTargetLineBefore
        '
        Me.chTargetLineBefore.Text = "C# Line Before"
        Me.chTargetLineBefore.Width = 187
        '
        'chTargetLineAfter
        '
        Me.chTargetLineAfter.Text = "C# Line After"
        Me.chTargetLineAfter.Width = 224
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Nbr Used"
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Nbr Available"
        '
        'lblTargetLineNbr
        '
        Me.lblTargetLineNbr.Location = New System.Drawing.Point(8, 8)
        Me.lblTargetLineNbr.Name = "lblTargetLineNbr"
        Me.lblTargetLineNbr.Size = New System.Drawing.Size(72, 16)
        Me.lblTargetLineNbr.TabIndex = 2
        Me.lblTargetLineNbr.Text = "C# Line Nbr:"
        '
        'lblCsLineNbr
        '
        Me.lblCsLineNbr.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.lblCsLineNbr.Location = New System.Drawing.Point(77, 8)
        Me.lblCsLineNbr.Name = "lblCsLineNbr"
        Me.lblCsLineNbr.Size = New System.Drawing.Size(40, 16)
        Me.lblCsLineNbr.TabIndex = 3
        Me.lblCsLineNbr.Text = "8888"
        '
        'lblVbLineNbr
        '
        Me.lblVbLineNbr.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.lblVbLineNbr.Location = New System.Drawing.Point(204, 8)
        Me.lblVbLineNbr.Name = "lblVbLineNbr"
        Me.lblVbLineNbr.Size = New System.Drawing.Size(40, 16)
        Me.lblVbLineNbr.TabIndex = 5
        Me.lblVbLineNbr.Text = "8888"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(115, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "VB.Net Line Nbr:"
        '
        'lblVbLineText
        '
        Me.lblVbLineText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVbLineText.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.lblVbLineText.Location = New System.Drawing.Point(320, 8)
        Me.lblVbLineText.Name = "lblVbLineText"
        Me.lblVbLineText.Size = New System.Drawing.Size(336, 32)
        Me.lblVbLineText.TabIndex = 7
        Me.lblVbLineText.Text = "VB Text"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(248, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 16)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "VB.Net Line:"
        '
        'frmLineFixHistory
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(664, 405)
        Me.Controls.Add(Me.lblVbLineText)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblVbLineNbr)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblCsLineNbr)
        Me.Controls.Add(Me.lblTargetLineNbr)
        Me.Controls.Add(Me.lvErrors)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmLineFixHistory"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Line Fix History"
        Me.ResumeLayout(False)

    End Sub

End Class
