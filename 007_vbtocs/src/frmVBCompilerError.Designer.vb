Partial Class frmVBCompilerError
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
    Friend WithEvents BlendPanel1 As VbPowerPack.BlendPanel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblVBLineText As System.Windows.Forms.Label
    Friend WithEvents lblVBLineNbr As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents llClose As System.Windows.Forms.LinkLabel
    Friend WithEvents lblErrorCode As System.Windows.Forms.Label
    Friend WithEvents lblErrorText As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmVBCompilerError))
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblVBLineText = New System.Windows.Forms.Label
        Me.lblVBLineNbr = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblErrorCode = New System.Windows.Forms.Label
        Me.lblErrorText = New System.Windows.Forms.Label
        Me.llClose = New System.Windows.Forms.LinkLabel
        Me.BlendPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Horizontal, System.Drawing.Color.Transparent, System.Drawing.Color.Transparent)
        Me.BlendPanel1.Controls.Add(Me.Label3)
        Me.BlendPanel1.Controls.Add(Me.lblVBLineText)
        Me.BlendPanel1.Controls.Add(Me.lblVBLineNbr)
        Me.BlendPanel1.Controls.Add(Me.Label1)
        Me.BlendPanel1.Controls.Add(Me.lblErrorCode)
        Me.BlendPanel1.Controls.Add(Me.lblErrorText)
        Me.BlendPanel1.Controls.Add(Me.llClose)
        Me.BlendPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel1.Location = New System.Drawing.Point(0, 0)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(552, 222)
        Me.BlendPanel1.TabIndex = 26
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Lavender
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Location = New System.Drawing.Point(8, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(536, 16)
        Me.Label3.TabIndex = 34
        Me.Label3.Text = "VB.Net Line"
        '
        'lblVBLineText
        '
        Me.lblVBLineText.BackColor = System.Drawing.Color.Transparent
        Me.lblVBLineText.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblVBLineText.Location = New System.Drawing.Point(80, 128)
        Me.lblVBLineText.Name = "lblVBLineText"
        Me.lblVBLineText.Size = New System.Drawing.Size(464, 64)
        Me.lblVBLineText.TabIndex = 32
        Me.lblVBLineText.Text = "(VB.Net Line)"
        '
        'lblVBLineNbr
        '
        Me.lblVBLineNbr.BackColor = System.Drawing.Color.Transparent
        Me.lblVBLineNbr.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblVBLineNbr.Location = New System.Drawing.Point(8, 128)
        Me.lblVBLineNbr.Name = "lblVBLineNbr"
        Me.lblVBLineNbr.Size = New System.Drawing.Size(64, 16)
        Me.lblVBLineNbr.TabIndex = 31
        Me.lblVBLineNbr.Text = "Line 88888:"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Lavender
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(536, 16)
        Me.Label1.TabIndex = 28
        Me.Label1.Text = "VB.Net Compiler Error"
        '
        'lblErrorCode
        '
        Me.lblErrorCode.BackColor = System.Drawing.Color.Transparent
        Me.lblErrorCode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblErrorCode.Location = New System.Drawing.Point(8, 32)
        Me.lblErrorCode.Name = "lblErrorCode"
        Me.lblErrorCode.Size = New System.Drawing.Size(56, 16)
        Me.lblErrorCode.TabIndex = 27
        Me.lblErrorCode.Text = "BC8888"
        '
        'lblErrorText
        '
        Me.lblErrorText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblErrorText.BackColor = System.Drawing.Color.Transparent
        Me.lblErrorText.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblErrorText.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblErrorText.Location = New System.Drawing.Point(80, 32)
        Me.lblErrorText.Name = "lblErrorText"
        Me.lblErrorText.Size = New System.Drawing.Size(460, 64)
        Me.lblErrorText.TabIndex = 26
        Me.lblErrorText.Text = "(Error Text)"
        '
        'llClose
        '
        Me.llClose.BackColor = System.Drawing.Color.Transparent
        Me.llClose.Image = CType(resources.GetObject("llClose.Image"), System.Drawing.Image)
        Me.llClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.llClose.Location = New System.Drawing.Point(8, 200)
        Me.llClose.Name = "llClose"
        Me.llClose.Size = New System.Drawing.Size(52, 16)
        Me.llClose.TabIndex = 25
        Me.llClose.TabStop = True
        Me.llClose.Text = "Close"
        Me.llClose.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmVBCompilerError
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(552, 222)
        Me.Controls.Add(Me.BlendPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmVBCompilerError"
        Me.Text = "VB.Net Compiler Error"
        Me.BlendPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
