<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not components Is Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents tcOptions As System.Windows.Forms.TabControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkIsNothing As System.Windows.Forms.CheckBox
    Friend WithEvents chkChr As System.Windows.Forms.CheckBox
    Friend WithEvents chkLen As System.Windows.Forms.CheckBox
    Friend WithEvents chkUCase As System.Windows.Forms.CheckBox
    Friend WithEvents chkLCase As System.Windows.Forms.CheckBox
    Friend WithEvents chkLeft As System.Windows.Forms.CheckBox
    Friend WithEvents chkRight As System.Windows.Forms.CheckBox
    Friend WithEvents chkRTrim As System.Windows.Forms.CheckBox
    Friend WithEvents chkLTrim As System.Windows.Forms.CheckBox
    Friend WithEvents chkTrim As System.Windows.Forms.CheckBox
    Friend WithEvents chkMid As System.Windows.Forms.CheckBox
    Friend WithEvents chkReplace As System.Windows.Forms.CheckBox
    Friend WithEvents chkSplit As System.Windows.Forms.CheckBox
    Friend WithEvents chkJoin As System.Windows.Forms.CheckBox
    Friend WithEvents chkMsgBox As System.Windows.Forms.CheckBox
    Friend WithEvents llSelectAllVBNamespace As System.Windows.Forms.LinkLabel
    Friend WithEvents llSelectNoneVBNamespace As System.Windows.Forms.LinkLabel
    Friend WithEvents tpGeneral As System.Windows.Forms.TabPage
    Friend WithEvents tpVBNamespace As System.Windows.Forms.TabPage
    Friend WithEvents chkPromptForAlreadyConverted As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboAfterChecking As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboAfterConverting As System.Windows.Forms.ComboBox
    Friend WithEvents btlClose As System.Windows.Forms.Button
    Friend WithEvents chkUBound As System.Windows.Forms.CheckBox
    Friend WithEvents chkLBound As System.Windows.Forms.CheckBox
    Friend WithEvents chkIIF As System.Windows.Forms.CheckBox
    Friend WithEvents tpWith As System.Windows.Forms.TabPage
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents chkWithUnknown As System.Windows.Forms.CheckBox
    Friend WithEvents chkWithMethod As System.Windows.Forms.CheckBox
    Friend WithEvents chkWithProperty As System.Windows.Forms.CheckBox
    Friend WithEvents chkWithVariable As System.Windows.Forms.CheckBox
    Friend WithEvents chkPlusPlus As System.Windows.Forms.CheckBox
    Friend WithEvents chkMinusMinus As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkCreateTempForRef As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents chkDeadCode As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmOptions))
        Me.tcOptions = New System.Windows.Forms.TabControl
        Me.tpGeneral = New System.Windows.Forms.TabPage
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.chkCreateTempForRef = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chkPlusPlus = New System.Windows.Forms.CheckBox
        Me.chkMinusMinus = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cboAfterConverting = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cboAfterChecking = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.chkPromptForAlreadyConverted = New System.Windows.Forms.CheckBox
        Me.tpVBNamespace = New System.Windows.Forms.TabPage
        Me.chkIIF = New System.Windows.Forms.CheckBox
        Me.chkLBound = New System.Windows.Forms.CheckBox
        Me.chkUBound = New System.Windows.Forms.CheckBox
        Me.llSelectNoneVBNamespace = New System.Windows.Forms.LinkLabel
        Me.llSelectAllVBNamespace = New System.Windows.Forms.LinkLabel
        Me.chkMsgBox = New System.Windows.Forms.CheckBox
        Me.chkJoin = New System.Windows.Forms.CheckBox
        Me.chkSplit = New System.Windows.Forms.CheckBox
        Me.chkReplace = New System.Windows.Forms.CheckBox
        Me.chkMid = New System.Windows.Forms.CheckBox
        Me.chkTrim = New System.Windows.Forms.CheckBox
        Me.chkLTrim = New System.Windows.Forms.CheckBox
        Me.chkRTrim = New System.Windows.Forms.CheckBox
        Me.chkRight = New System.Windows.Forms.CheckBox
        Me.chkLeft = New System.Windows.Forms.CheckBox
        Me.chkLCase = New System.Windows.Forms.CheckBox
        Me.chkUCase = New System.Windows.Forms.CheckBox
        Me.chkLen = New System.Windows.Forms.CheckBox
        Me.chkChr = New System.Windows.Forms.CheckBox
        Me.chkIsNothing = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.tpWith = New System.Windows.Forms.TabPage
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.chkWithUnknown = New System.Windows.Forms.CheckBox
        Me.chkWithMethod = New System.Windows.Forms.CheckBox
        Me.chkWithProperty = New System.Windows.Forms.CheckBox
        Me.chkWithVariable = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btlClose = New System.Windows.Forms.Button
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.chkDeadCode = New System.Windows.Forms.CheckBox
        Me.tcOptions.SuspendLayout()
        Me.tpGeneral.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tpVBNamespace.SuspendLayout()
        Me.tpWith.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'tcOptions
        '
        Me.tcOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tcOptions.Controls.Add(Me.tpGeneral)
        Me.tcOptions.Controls.Add(Me.tpVBNamespace)
        Me.tcOptions.Controls.Add(Me.tpWith)
        Me.tcOptions.ImageList = Me.ImageList1
        Me.tcOptions.Location = New System.Drawing.Point(0, 0)
        Me.tcOptions.Name = "tcOptions"
        Me.tcOptions.SelectedIndex = 0
        Me.tcOptions.Size = New System.Drawing.Size(584, 405)
        Me.tcOptions.TabIndex = 1
        '
        'tpGeneral
        '
        Me.tpGeneral.Controls.Add(Me.GroupBox4)
        Me.tpGeneral.Controls.Add(Me.GroupBox3)
        Me.tpGeneral.Controls.Add(Me.GroupBox2)
        Me.tpGeneral.Controls.Add(Me.GroupBox1)
        Me.tpGeneral.ImageIndex = 0
        Me.tpGeneral.Location = New System.Drawing.Point(4, 23)
        Me.tpGeneral.Name = "tpGeneral"
        Me.tpGeneral.Size = New System.Drawing.Size(576, 378)
        Me.tpGeneral.TabIndex = 0
        Me.tpGeneral.Text = "General"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.chkCreateTempForRef)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(8, 264)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(560, 48)
        Me.GroupBox3.TabIndex = 10
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Ref and Out Arguments"
        '
        'chkCreateTempForRef
        '
        Me.chkCreateTempForRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCreateTempForRef.Location = New System.Drawing.Point(24, 24)
        Me.chkCreateTempForRef.Name = "chkCreateTempForRef"
        Me.chkCreateTempForRef.Size = New System.Drawing.Size(384, 16)
        Me.chkCreateTempForRef.TabIndex = 8
        Me.chkCreateTempForRef.Text = "Create temporary variables for ""ref"" and ""out"" arguments as needed."
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.chkPlusPlus)
        Me.GroupBox2.Controls.Add(Me.chkMinusMinus)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(8, 184)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(560, 72)
        Me.GroupBox2.TabIndex = 9
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "++ and -- Operators"
        '
        'chkPlusPlus
        '
        Me.chkPlusPlus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPlusPlus.Location = New System.Drawing.Point(24, 24)
        Me.chkPlusPlus.Name = "chkPlusPlus"
        Me.chkPlusPlus.Size = New System.Drawing.Size(248, 16)
        Me.chkPlusPlus.TabIndex = 6
        Me.chkPlusPlus.Text = "Change X = X + 1 and X +=1 to X++"
        '
        'chkMinusMinus
        '
        Me.chkMinusMinus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMinusMinus.Location = New System.Drawing.Point(24, 48)
        Me.chkMinusMinus.Name = "chkMinusMinus"
        Me.chkMinusMinus.Size = New System.Drawing.Size(248, 16)
        Me.chkMinusMinus.TabIndex = 7
        Me.chkMinusMinus.Text = "Change X = X - 1 and X -=1 to X--"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.cboAfterConverting)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.cboAfterChecking)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.chkPromptForAlreadyConverted)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(560, 168)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Program Flow"
        '
        'cboAfterConverting
        '
        Me.cboAfterConverting.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAfterConverting.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAfterConverting.Items.AddRange(New Object() {"Pause to Review Conversion Statistics", "Proceed to Conversion Results"})
        Me.cboAfterConverting.Location = New System.Drawing.Point(48, 136)
        Me.cboAfterConverting.Name = "cboAfterConverting"
        Me.cboAfterConverting.Size = New System.Drawing.Size(312, 21)
        Me.cboAfterConverting.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(24, 112)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(256, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "After Converting Project:"
        '
        'cboAfterChecking
        '
        Me.cboAfterChecking.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAfterChecking.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAfterChecking.Items.AddRange(New Object() {"Pause to Review Potential Problems", "Convert if No Medium Severity Problems or Greater Found", "Convert if No High Severity Problems or Greater Found", "Convert if No Critical Severity Problems Found"})
        Me.cboAfterChecking.Location = New System.Drawing.Point(48, 80)
        Me.cboAfterChecking.Name = "cboAfterChecking"
        Me.cboAfterChecking.Size = New System.Drawing.Size(312, 21)
        Me.cboAfterChecking.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(24, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(256, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "After Checking for Potential Conversion Problems:"
        '
        'chkPromptForAlreadyConverted
        '
        Me.chkPromptForAlreadyConverted.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPromptForAlreadyConverted.Location = New System.Drawing.Point(24, 24)
        Me.chkPromptForAlreadyConverted.Name = "chkPromptForAlreadyConverted"
        Me.chkPromptForAlreadyConverted.Size = New System.Drawing.Size(352, 16)
        Me.chkPromptForAlreadyConverted.TabIndex = 1
        Me.chkPromptForAlreadyConverted.Text = "Prompt If Project Has Already Been Converted"
        '
        'tpVBNamespace
        '
        Me.tpVBNamespace.Controls.Add(Me.chkIIF)
        Me.tpVBNamespace.Controls.Add(Me.chkLBound)
        Me.tpVBNamespace.Controls.Add(Me.chkUBound)
        Me.tpVBNamespace.Controls.Add(Me.llSelectNoneVBNamespace)
        Me.tpVBNamespace.Controls.Add(Me.llSelectAllVBNamespace)
        Me.tpVBNamespace.Controls.Add(Me.chkMsgBox)
        Me.tpVBNamespace.Controls.Add(Me.chkJoin)
        Me.tpVBNamespace.Controls.Add(Me.chkSplit)
        Me.tpVBNamespace.Controls.Add(Me.chkReplace)
        Me.tpVBNamespace.Controls.Add(Me.chkMid)
        Me.tpVBNamespace.Controls.Add(Me.chkTrim)
        Me.tpVBNamespace.Controls.Add(Me.chkLTrim)
        Me.tpVBNamespace.Controls.Add(Me.chkRTrim)
        Me.tpVBNamespace.Controls.Add(Me.chkRight)
        Me.tpVBNamespace.Controls.Add(Me.chkLeft)
        Me.tpVBNamespace.Controls.Add(Me.chkLCase)
        Me.tpVBNamespace.Controls.Add(Me.chkUCase)
        Me.tpVBNamespace.Controls.Add(Me.chkLen)
        Me.tpVBNamespace.Controls.Add(Me.chkChr)
        Me.tpVBNamespace.Controls.Add(Me.chkIsNothing)
        Me.tpVBNamespace.Controls.Add(Me.Label1)
        Me.tpVBNamespace.ImageIndex = 1
        Me.tpVBNamespace.Location = New System.Drawing.Point(4, 23)
        Me.tpVBNamespace.Name = "tpVBNamespace"
        Me.tpVBNamespace.Size = New System.Drawing.Size(576, 370)
        Me.tpVBNamespace.TabIndex = 1
        Me.tpVBNamespace.Text = "VB Namespace"
        '
        'chkIIF
        '
        Me.chkIIF.Location = New System.Drawing.Point(32, 312)
        Me.chkIIF.Name = "chkIIF"
        Me.chkIIF.Size = New System.Drawing.Size(360, 16)
        Me.chkIIF.TabIndex = 20
        Me.chkIIF.Text = "Convert IIF(expr, truePart, falsePart) to expr ? truePart : falsePart"
        '
        'chkLBound
        '
        Me.chkLBound.Location = New System.Drawing.Point(32, 296)
        Me.chkLBound.Name = "chkLBound"
        Me.chkLBound.Size = New System.Drawing.Size(264, 16)
        Me.chkLBound.TabIndex = 19
        Me.chkLBound.Text = "Convert LBound(x) to 0"
        '
        'chkUBound
        '
        Me.chkUBound.Location = New System.Drawing.Point(32, 280)
        Me.chkUBound.Name = "chkUBound"
        Me.chkUBound.Size = New System.Drawing.Size(264, 16)
        Me.chkUBound.TabIndex = 18
        Me.chkUBound.Text = "Convert UBound(x) to x.Length - 1"
        '
        'llSelectNoneVBNamespace
        '
        Me.llSelectNoneVBNamespace.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.llSelectNoneVBNamespace.Location = New System.Drawing.Point(88, 344)
        Me.llSelectNoneVBNamespace.Name = "llSelectNoneVBNamespace"
        Me.llSelectNoneVBNamespace.Size = New System.Drawing.Size(72, 16)
        Me.llSelectNoneVBNamespace.TabIndex = 17
        Me.llSelectNoneVBNamespace.TabStop = True
        Me.llSelectNoneVBNamespace.Text = "Select None"
        '
        'llSelectAllVBNamespace
        '
        Me.llSelectAllVBNamespace.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.llSelectAllVBNamespace.Location = New System.Drawing.Point(32, 344)
        Me.llSelectAllVBNamespace.Name = "llSelectAllVBNamespace"
        Me.llSelectAllVBNamespace.Size = New System.Drawing.Size(64, 16)
        Me.llSelectAllVBNamespace.TabIndex = 16
        Me.llSelectAllVBNamespace.TabStop = True
        Me.llSelectAllVBNamespace.Text = "Select All"
        '
        'chkMsgBox
        '
        Me.chkMsgBox.Location = New System.Drawing.Point(32, 264)
        Me.chkMsgBox.Name = "chkMsgBox"
        Me.chkMsgBox.Size = New System.Drawing.Size(264, 16)
        Me.chkMsgBox.TabIndex = 15
        Me.chkMsgBox.Text = "Convert MsgBox(x) to MessageBox.Show(x)"
        '
        'chkJoin
        '
        Me.chkJoin.Location = New System.Drawing.Point(32, 248)
        Me.chkJoin.Name = "chkJoin"
        Me.chkJoin.Size = New System.Drawing.Size(240, 16)
        Me.chkJoin.TabIndex = 14
        Me.chkJoin.Text = "Convert Join(x(), del) to string.Join(del, x)"
        '
        'chkSplit
        '
        Me.chkSplit.Location = New System.Drawing.Point(32, 232)
        Me.chkSplit.Name = "chkSplit"
        Me.chkSplit.Size = New System.Drawing.Size(200, 16)
        Me.chkSplit.TabIndex = 13
        Me.chkSplit.Text = "Convert Split(x, a) to x.Split(a)"
        '
        'chkReplace
        '
        Me.chkReplace.Location = New System.Drawing.Point(32, 216)
        Me.chkReplace.Name = "chkReplace"
        Me.chkReplace.Size = New System.Drawing.Size(280, 16)
        Me.chkReplace.TabIndex = 12
        Me.chkReplace.Text = "Convert Replace(x, a, b) to x.Replace(a, b)"
        '
        'chkMid
        '
        Me.chkMid.Location = New System.Drawing.Point(32, 200)
        Me.chkMid.Name = "chkMid"
        Me.chkMid.Size = New System.Drawing.Size(376, 16)
        Me.chkMid.TabIndex = 11
        Me.chkMid.Text = "Convert Mid(x, start, length) to x.Substring(start - 1, length)"
        '
        'chkTrim
        '
        Me.chkTrim.Location = New System.Drawing.Point(32, 184)
        Me.chkTrim.Name = "chkTrim"
        Me.chkTrim.Size = New System.Drawing.Size(200, 16)
        Me.chkTrim.TabIndex = 10
        Me.chkTrim.Text = "Convert Trim(x) to x.Trim()"
        '
        'chkLTrim
        '
        Me.chkLTrim.Location = New System.Drawing.Point(32, 168)
        Me.chkLTrim.Name = "chkLTrim"
        Me.chkLTrim.Size = New System.Drawing.Size(200, 16)
        Me.chkLTrim.TabIndex = 9
        Me.chkLTrim.Text = "Convert LTrim(x) to x.TrimStart()"
        '
        'chkRTrim
        '
        Me.chkRTrim.Location = New System.Drawing.Point(32, 152)
        Me.chkRTrim.Name = "chkRTrim"
        Me.chkRTrim.Size = New System.Drawing.Size(200, 16)
        Me.chkRTrim.TabIndex = 8
        Me.chkRTrim.Text = "Convert RTrim(x) to x.TrimEnd()"
        '
        'chkRight
        '
        Me.chkRight.Location = New System.Drawing.Point(32, 136)
        Me.chkRight.Name = "chkRight"
        Me.chkRight.Size = New System.Drawing.Size(344, 16)
        Me.chkRight.TabIndex = 7
        Me.chkRight.Text = "Convert Right(x, length) to x.Substring(x.Length - length, length)"
        '
        'chkLeft
        '
        Me.chkLeft.Location = New System.Drawing.Point(32, 120)
        Me.chkLeft.Name = "chkLeft"
        Me.chkLeft.Size = New System.Drawing.Size(272, 16)
        Me.chkLeft.TabIndex = 6
        Me.chkLeft.Text = "Convert Left(x, length) to x.Substring(0, length)"
        '
        'chkLCase
        '
        Me.chkLCase.Location = New System.Drawing.Point(32, 104)
        Me.chkLCase.Name = "chkLCase"
        Me.chkLCase.Size = New System.Drawing.Size(272, 16)
        Me.chkLCase.TabIndex = 5
        Me.chkLCase.Text = "Convert LCase(x) to x.ToLower()"
        '
        'chkUCase
        '
        Me.chkUCase.Location = New System.Drawing.Point(32, 88)
        Me.chkUCase.Name = "chkUCase"
        Me.chkUCase.Size = New System.Drawing.Size(272, 16)
        Me.chkUCase.TabIndex = 4
        Me.chkUCase.Text = "Convert UCase(x) to x.ToUpper()"
        '
        'chkLen
        '
        Me.chkLen.Location = New System.Drawing.Point(32, 72)
        Me.chkLen.Name = "chkLen"
        Me.chkLen.Size = New System.Drawing.Size(272, 16)
        Me.chkLen.TabIndex = 3
        Me.chkLen.Text = "Convert Len(x) to x.Length"
        '
        'chkChr
        '
        Me.chkChr.Location = New System.Drawing.Point(32, 56)
        Me.chkChr.Name = "chkChr"
        Me.chkChr.Size = New System.Drawing.Size(272, 16)
        Me.chkChr.TabIndex = 2
        Me.chkChr.Text = "Convert Chr(x) to '\n', '\t', '\u', etc."
        '
        'chkIsNothing
        '
        Me.chkIsNothing.Location = New System.Drawing.Point(32, 40)
        Me.chkIsNothing.Name = "chkIsNothing"
        Me.chkIsNothing.Size = New System.Drawing.Size(272, 16)
        Me.chkIsNothing.TabIndex = 1
        Me.chkIsNothing.Text = "Convert IsNothing(x) to (x == null)"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(408, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Reduce Dependencies on the Microsoft.VisualBasic Namespace:"
        '
        'tpWith
        '
        Me.tpWith.Controls.Add(Me.PictureBox1)
        Me.tpWith.Controls.Add(Me.PictureBox2)
        Me.tpWith.Controls.Add(Me.Label5)
        Me.tpWith.Controls.Add(Me.chkWithUnknown)
        Me.tpWith.Controls.Add(Me.chkWithMethod)
        Me.tpWith.Controls.Add(Me.chkWithProperty)
        Me.tpWith.Controls.Add(Me.chkWithVariable)
        Me.tpWith.Controls.Add(Me.Label4)
        Me.tpWith.ImageIndex = 2
        Me.tpWith.Location = New System.Drawing.Point(4, 23)
        Me.tpWith.Name = "tpWith"
        Me.tpWith.Size = New System.Drawing.Size(576, 370)
        Me.tpWith.TabIndex = 2
        Me.tpWith.Text = "With"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(232, 152)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(336, 216)
        Me.PictureBox1.TabIndex = 13
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(16, 152)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(200, 112)
        Me.PictureBox2.TabIndex = 12
        Me.PictureBox2.TabStop = False
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 112)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(504, 32)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "A temporary variable should be created if there is any chance of a side effect in " & _
            "the With clause.  For example, the following should be converted using a tempora" & _
            "ry variable:  "
        '
        'chkWithUnknown
        '
        Me.chkWithUnknown.Location = New System.Drawing.Point(32, 88)
        Me.chkWithUnknown.Name = "chkWithUnknown"
        Me.chkWithUnknown.Size = New System.Drawing.Size(272, 16)
        Me.chkWithUnknown.TabIndex = 9
        Me.chkWithUnknown.Text = "Unknown"
        '
        'chkWithMethod
        '
        Me.chkWithMethod.Location = New System.Drawing.Point(32, 72)
        Me.chkWithMethod.Name = "chkWithMethod"
        Me.chkWithMethod.Size = New System.Drawing.Size(272, 16)
        Me.chkWithMethod.TabIndex = 8
        Me.chkWithMethod.Text = "Method"
        '
        'chkWithProperty
        '
        Me.chkWithProperty.Location = New System.Drawing.Point(32, 56)
        Me.chkWithProperty.Name = "chkWithProperty"
        Me.chkWithProperty.Size = New System.Drawing.Size(272, 16)
        Me.chkWithProperty.TabIndex = 7
        Me.chkWithProperty.Text = "Property"
        '
        'chkWithVariable
        '
        Me.chkWithVariable.Location = New System.Drawing.Point(32, 40)
        Me.chkWithVariable.Name = "chkWithVariable"
        Me.chkWithVariable.Size = New System.Drawing.Size(272, 16)
        Me.chkWithVariable.TabIndex = 6
        Me.chkWithVariable.Text = "Variable"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(432, 16)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Create a Temporary Variable if the With Clause is a:"
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'btlClose
        '
        Me.btlClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btlClose.Location = New System.Drawing.Point(504, 416)
        Me.btlClose.Name = "btlClose"
        Me.btlClose.Size = New System.Drawing.Size(72, 24)
        Me.btlClose.TabIndex = 99
        Me.btlClose.Text = "Close"
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.chkDeadCode)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(8, 320)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(560, 48)
        Me.GroupBox4.TabIndex = 11
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Dead Code"
        '
        'chkDeadCode
        '
        Me.chkDeadCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDeadCode.Location = New System.Drawing.Point(24, 24)
        Me.chkDeadCode.Name = "chkDeadCode"
        Me.chkDeadCode.Size = New System.Drawing.Size(384, 16)
        Me.chkDeadCode.TabIndex = 8
        Me.chkDeadCode.Text = "Detect and comment out unreachable code."
        '
        'frmOptions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(584, 445)
        Me.Controls.Add(Me.btlClose)
        Me.Controls.Add(Me.tcOptions)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmOptions"
        Me.Text = "Conversion Options"
        Me.tcOptions.ResumeLayout(False)
        Me.tpGeneral.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.tpVBNamespace.ResumeLayout(False)
        Me.tpWith.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
