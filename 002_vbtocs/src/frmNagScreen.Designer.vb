<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNagScreen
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
    Friend WithEvents btnBuyProgram As System.Windows.Forms.Button
    Friend WithEvents btnGoAway As System.Windows.Forms.Button
    Friend WithEvents btnEnterCode As System.Windows.Forms.Button
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmNagScreen))
        Me.lblMessage = New System.Windows.Forms.Label
        Me.btnBuyProgram = New System.Windows.Forms.Button
        Me.btnGoAway = New System.Windows.Forms.Button
        Me.btnEnterCode = New System.Windows.Forms.Button
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PictureBox6 = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessage.Location = New System.Drawing.Point(0, 79)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(608, 16)
        Me.lblMessage.TabIndex = 0
        Me.lblMessage.Text = "This Trial Version is Limited to 700 Lines of Code Per Project. "
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnBuyProgram
        '
        Me.btnBuyProgram.BackColor = System.Drawing.SystemColors.Control
        Me.btnBuyProgram.Image = CType(resources.GetObject("btnBuyProgram.Image"), System.Drawing.Image)
        Me.btnBuyProgram.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBuyProgram.Location = New System.Drawing.Point(176, 184)
        Me.btnBuyProgram.Name = "btnBuyProgram"
        Me.btnBuyProgram.Size = New System.Drawing.Size(264, 32)
        Me.btnBuyProgram.TabIndex = 1
        Me.btnBuyProgram.Text = "Go to the Website to Buy..."
        '
        'btnGoAway
        '
        Me.btnGoAway.BackColor = System.Drawing.SystemColors.Control
        Me.btnGoAway.Image = CType(resources.GetObject("btnGoAway.Image"), System.Drawing.Image)
        Me.btnGoAway.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnGoAway.Location = New System.Drawing.Point(176, 128)
        Me.btnGoAway.Name = "btnGoAway"
        Me.btnGoAway.Size = New System.Drawing.Size(264, 32)
        Me.btnGoAway.TabIndex = 3
        Me.btnGoAway.Text = "Keep Using Trial Version"
        '
        'btnEnterCode
        '
        Me.btnEnterCode.BackColor = System.Drawing.SystemColors.Control
        Me.btnEnterCode.Image = CType(resources.GetObject("btnEnterCode.Image"), System.Drawing.Image)
        Me.btnEnterCode.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEnterCode.Location = New System.Drawing.Point(176, 240)
        Me.btnEnterCode.Name = "btnEnterCode"
        Me.btnEnterCode.Size = New System.Drawing.Size(264, 32)
        Me.btnEnterCode.TabIndex = 2
        Me.btnEnterCode.Text = "Enter Registration Code and Get Full Access"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(25, 134)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(119, 138)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 10
        Me.PictureBox2.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(488, 144)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(88, 108)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 16
        Me.PictureBox3.TabStop = False
        '
        'PictureBox6
        '
        Me.PictureBox6.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(618, 64)
        Me.PictureBox6.TabIndex = 17
        Me.PictureBox6.TabStop = False
        '
        'frmNagScreen
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(618, 304)
        Me.ControlBox = False
        Me.Controls.Add(Me.PictureBox6)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.btnEnterCode)
        Me.Controls.Add(Me.btnGoAway)
        Me.Controls.Add(Me.btnBuyProgram)
        Me.Controls.Add(Me.lblMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmNagScreen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Trial Version"
        Me.ResumeLayout(False)

    End Sub

End Class
