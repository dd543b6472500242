Partial Class frmAlreadyConverted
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

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents btnConvertAgain As System.Windows.Forms.Button
    Friend WithEvents btnDontConvert As System.Windows.Forms.Button
    Friend WithEvents btnShowPrevious As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAlreadyConverted))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnConvertAgain = New System.Windows.Forms.Button()
        Me.btnDontConvert = New System.Windows.Forms.Button()
        Me.btnShowPrevious = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(448, 32)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "This project has already been converted.  If you continue, you will overwrite the " & _
            "previous conversion."
        '
        'btnConvertAgain
        '
        Me.btnConvertAgain.Image = CType(resources.GetObject("btnConvertAgain.Image"), System.Drawing.Image)
        Me.btnConvertAgain.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnConvertAgain.Location = New System.Drawing.Point(8, 104)
        Me.btnConvertAgain.Name = "btnConvertAgain"
        Me.btnConvertAgain.Size = New System.Drawing.Size(112, 32)
        Me.btnConvertAgain.TabIndex = 1
        Me.btnConvertAgain.Text = "      Convert Again..."
        Me.btnConvertAgain.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnDontConvert
        '
        Me.btnDontConvert.Image = CType(resources.GetObject("btnDontConvert.Image"), System.Drawing.Image)
        Me.btnDontConvert.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDontConvert.Location = New System.Drawing.Point(132, 104)
        Me.btnDontConvert.Name = "btnDontConvert"
        Me.btnDontConvert.Size = New System.Drawing.Size(104, 32)
        Me.btnDontConvert.TabIndex = 2
        Me.btnDontConvert.Text = "      Don't Convert"
        Me.btnDontConvert.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnShowPrevious
        '
        Me.btnShowPrevious.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnShowPrevious.ImageIndex = 0
        Me.btnShowPrevious.ImageList = Me.ImageList1
        Me.btnShowPrevious.Location = New System.Drawing.Point(248, 104)
        Me.btnShowPrevious.Name = "btnShowPrevious"
        Me.btnShowPrevious.Size = New System.Drawing.Size(216, 32)
        Me.btnShowPrevious.TabIndex = 3
        Me.btnShowPrevious.Text = "      Show Previous Conversion Results..."
        Me.btnShowPrevious.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label2.ImageIndex = 0
        Me.Label2.ImageList = Me.ImageList2
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(472, 40)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "       Project Already Converted "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ImageList2
        '
        Me.ImageList2.ImageSize = New System.Drawing.Size(20, 20)
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        '
        'frmAlreadyConverted
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(472, 149)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnShowPrevious)
        Me.Controls.Add(Me.btnDontConvert)
        Me.Controls.Add(Me.btnConvertAgain)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAlreadyConverted"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Project Already Converted"
        Me.ResumeLayout(False)

    End Sub

End Class
