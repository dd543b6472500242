<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFileResults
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

    Friend WithEvents pnlLabelTitles As System.Windows.Forms.Panel
    Friend WithEvents lblCompilerErrorsTitle As System.Windows.Forms.Label
    Friend WithEvents lblConversionNotesTitle As System.Windows.Forms.Label
    Friend WithEvents lblPotentialProblemsTitle As System.Windows.Forms.Label
    Friend WithEvents lblFileSummaryTitle As System.Windows.Forms.Label
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuOpenDetail As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents ilLinks As System.Windows.Forms.ImageList
    Friend WithEvents pnlSideBySide As HighlightPanel.HighlightPanel
    Friend WithEvents pnlCompilerErrors As HighlightPanel.HighlightPanel
    Friend WithEvents mnuPrintableReport As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents mnuSelectedItem As System.Windows.Forms.MenuItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents mnuProblemsBySeverity As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProblemsByType As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNotesBySeverity As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNotesByType As System.Windows.Forms.MenuItem
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents mnuCompilerErrorsBySeverity As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCompilerErrorsByErrorCode As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewGraph As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewList As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSelectedItemReport As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem21 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCompilerErrorsBySeverityReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConversionNotesByTypeReport As System.Windows.Forms.MenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents VsNetMenuProvider1 As vbWindowsUI.VSNetMenuProvider
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuConversionNotesBySeverityReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCompilerErrorsByErrorCodeReport As System.Windows.Forms.MenuItem
    Friend WithEvents pnlCategory As System.Windows.Forms.Panel
    Friend WithEvents cmReports As System.Windows.Forms.ContextMenu
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents pnlProblems As HighlightPanel.HighlightPanel
    Friend WithEvents lblTargetLanguageLabel As System.Windows.Forms.Label
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSepErrors As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSepNotes As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSepProblems As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSepSelectedItem As System.Windows.Forms.MenuItem
    Friend WithEvents mnuView As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSideBySideReport As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents pnlNotes As HighlightPanel.HighlightPanel
    Friend WithEvents ToolBarButton6 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton5 As System.Windows.Forms.ToolBarButton
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents mnuSideBySide As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProblemsBySeverityReport As System.Windows.Forms.MenuItem
    Friend WithEvents UcResultsBrowser1 As ResultsBrowser.UcResultsBrowser
    Friend WithEvents mnuProblemsByTypeReport As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBarButton1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents txtCs As System.Windows.Forms.TextBox
    Friend WithEvents splCode As System.Windows.Forms.Splitter
    Friend WithEvents txtVb As System.Windows.Forms.TextBox
    Friend WithEvents tbbListView As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbGraphView As System.Windows.Forms.ToolBarButton
    Friend WithEvents pnlCode As System.Windows.Forms.Panel
    Friend WithEvents StatusBar2 As System.Windows.Forms.StatusBar

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmFileResults))
        Me.pnlLabelTitles = New System.Windows.Forms.Panel
        Me.lblCompilerErrorsTitle = New System.Windows.Forms.Label
        Me.lblConversionNotesTitle = New System.Windows.Forms.Label
        Me.lblPotentialProblemsTitle = New System.Windows.Forms.Label
        Me.lblFileSummaryTitle = New System.Windows.Forms.Label
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ilLinks = New System.Windows.Forms.ImageList(Me.components)
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.mnuOpenDetail = New System.Windows.Forms.MenuItem
        Me.mnuPrintableReport = New System.Windows.Forms.MenuItem
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.VsNetMenuProvider1 = New vbWindowsUI.VSNetMenuProvider(Me.components)
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuSelectedItem = New System.Windows.Forms.MenuItem
        Me.mnuSepSelectedItem = New System.Windows.Forms.MenuItem
        Me.mnuSideBySide = New System.Windows.Forms.MenuItem
        Me.mnuSepProblems = New System.Windows.Forms.MenuItem
        Me.mnuProblemsBySeverity = New System.Windows.Forms.MenuItem
        Me.mnuProblemsByType = New System.Windows.Forms.MenuItem
        Me.mnuSepNotes = New System.Windows.Forms.MenuItem
        Me.mnuNotesBySeverity = New System.Windows.Forms.MenuItem
        Me.mnuNotesByType = New System.Windows.Forms.MenuItem
        Me.mnuSepErrors = New System.Windows.Forms.MenuItem
        Me.mnuCompilerErrorsBySeverity = New System.Windows.Forms.MenuItem
        Me.mnuCompilerErrorsByErrorCode = New System.Windows.Forms.MenuItem
        Me.mnuView = New System.Windows.Forms.MenuItem
        Me.mnuViewGraph = New System.Windows.Forms.MenuItem
        Me.mnuViewList = New System.Windows.Forms.MenuItem
        Me.mnuSelectedItemReport = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.mnuProblemsBySeverityReport = New System.Windows.Forms.MenuItem
        Me.mnuProblemsByTypeReport = New System.Windows.Forms.MenuItem
        Me.MenuItem14 = New System.Windows.Forms.MenuItem
        Me.mnuConversionNotesBySeverityReport = New System.Windows.Forms.MenuItem
        Me.mnuConversionNotesByTypeReport = New System.Windows.Forms.MenuItem
        Me.MenuItem21 = New System.Windows.Forms.MenuItem
        Me.mnuCompilerErrorsBySeverityReport = New System.Windows.Forms.MenuItem
        Me.mnuCompilerErrorsByErrorCodeReport = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.mnuSideBySideReport = New System.Windows.Forms.MenuItem
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.cmReports = New System.Windows.Forms.ContextMenu
        Me.ToolBar1 = New System.Windows.Forms.ToolBar
        Me.tbbGraphView = New System.Windows.Forms.ToolBarButton
        Me.tbbListView = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton1 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton6 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton5 = New System.Windows.Forms.ToolBarButton
        Me.StatusBar2 = New System.Windows.Forms.StatusBar
        Me.pnlCategory = New System.Windows.Forms.Panel
        Me.pnlProblems = New HighlightPanel.HighlightPanel
        Me.pnlCompilerErrors = New HighlightPanel.HighlightPanel
        Me.pnlNotes = New HighlightPanel.HighlightPanel
        Me.pnlSideBySide = New HighlightPanel.HighlightPanel
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.UcResultsBrowser1 = New ResultsBrowser.UcResultsBrowser
        Me.pnlCode = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lblTargetLanguageLabel = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.txtCs = New System.Windows.Forms.TextBox
        Me.splCode = New System.Windows.Forms.Splitter
        Me.txtVb = New System.Windows.Forms.TextBox
        Me.pnlLabelTitles.SuspendLayout()
        Me.pnlCategory.SuspendLayout()
        Me.pnlCode.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlLabelTitles
        '
        Me.pnlLabelTitles.Controls.Add(Me.lblCompilerErrorsTitle)
        Me.pnlLabelTitles.Controls.Add(Me.lblConversionNotesTitle)
        Me.pnlLabelTitles.Controls.Add(Me.lblPotentialProblemsTitle)
        Me.pnlLabelTitles.Controls.Add(Me.lblFileSummaryTitle)
        Me.pnlLabelTitles.Location = New System.Drawing.Point(152, 80)
        Me.pnlLabelTitles.Name = "pnlLabelTitles"
        Me.pnlLabelTitles.Size = New System.Drawing.Size(440, 168)
        Me.pnlLabelTitles.TabIndex = 18
        Me.pnlLabelTitles.Visible = False
        '
        'lblCompilerErrorsTitle
        '
        Me.lblCompilerErrorsTitle.BackColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(192, Byte), CType(255, Byte))
        Me.lblCompilerErrorsTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCompilerErrorsTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompilerErrorsTitle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblCompilerErrorsTitle.Location = New System.Drawing.Point(16, 128)
        Me.lblCompilerErrorsTitle.Name = "lblCompilerErrorsTitle"
        Me.lblCompilerErrorsTitle.Size = New System.Drawing.Size(728, 24)
        Me.lblCompilerErrorsTitle.TabIndex = 79
        Me.lblCompilerErrorsTitle.Text = "      C# Compiler Errors"
        Me.lblCompilerErrorsTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblCompilerErrorsTitle.Visible = False
        '
        'lblConversionNotesTitle
        '
        Me.lblConversionNotesTitle.BackColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(192, Byte), CType(255, Byte))
        Me.lblConversionNotesTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblConversionNotesTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConversionNotesTitle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblConversionNotesTitle.Location = New System.Drawing.Point(16, 88)
        Me.lblConversionNotesTitle.Name = "lblConversionNotesTitle"
        Me.lblConversionNotesTitle.Size = New System.Drawing.Size(728, 24)
        Me.lblConversionNotesTitle.TabIndex = 78
        Me.lblConversionNotesTitle.Text = "      Conversion Notes"
        Me.lblConversionNotesTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblConversionNotesTitle.Visible = False
        '
        'lblPotentialProblemsTitle
        '
        Me.lblPotentialProblemsTitle.BackColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(192, Byte), CType(255, Byte))
        Me.lblPotentialProblemsTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPotentialProblemsTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPotentialProblemsTitle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblPotentialProblemsTitle.Location = New System.Drawing.Point(8, 56)
        Me.lblPotentialProblemsTitle.Name = "lblPotentialProblemsTitle"
        Me.lblPotentialProblemsTitle.Size = New System.Drawing.Size(728, 24)
        Me.lblPotentialProblemsTitle.TabIndex = 77
        Me.lblPotentialProblemsTitle.Text = "      Potential Problems"
        Me.lblPotentialProblemsTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblPotentialProblemsTitle.Visible = False
        '
        'lblFileSummaryTitle
        '
        Me.lblFileSummaryTitle.BackColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(192, Byte), CType(255, Byte))
        Me.lblFileSummaryTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFileSummaryTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileSummaryTitle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblFileSummaryTitle.Location = New System.Drawing.Point(8, 16)
        Me.lblFileSummaryTitle.Name = "lblFileSummaryTitle"
        Me.lblFileSummaryTitle.Size = New System.Drawing.Size(728, 24)
        Me.lblFileSummaryTitle.TabIndex = 76
        Me.lblFileSummaryTitle.Text = "      File Summary"
        Me.lblFileSummaryTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblFileSummaryTitle.Visible = False
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(0, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(8, 368)
        Me.Splitter1.TabIndex = 17
        Me.Splitter1.TabStop = False
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 368)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(592, 22)
        Me.StatusBar1.TabIndex = 15
        Me.StatusBar1.Text = "Ready"
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'ilLinks
        '
        Me.ilLinks.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilLinks.ImageStream = CType(resources.GetObject("ilLinks.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilLinks.TransparentColor = System.Drawing.Color.Transparent
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOpenDetail, Me.mnuPrintableReport})
        '
        'mnuOpenDetail
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuOpenDetail, 5)
        Me.mnuOpenDetail.Index = 0
        Me.mnuOpenDetail.OwnerDraw = True
        Me.mnuOpenDetail.Text = "Open Detail..."
        '
        'mnuPrintableReport
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuPrintableReport, 3)
        Me.mnuPrintableReport.Index = 1
        Me.mnuPrintableReport.OwnerDraw = True
        Me.mnuPrintableReport.Text = "Printable Report..."
        Me.mnuPrintableReport.Visible = False
        '
        'ImageList2
        '
        Me.ImageList2.ImageSize = New System.Drawing.Size(24, 24)
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        '
        'VsNetMenuProvider1
        '
        Me.VsNetMenuProvider1.ImageList = Me.ImageList1
        '
        'MenuItem1
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem1, -1)
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem9, Me.mnuExit})
        Me.MenuItem1.OwnerDraw = True
        Me.MenuItem1.Text = "File"
        '
        'MenuItem9
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem9, -1)
        Me.MenuItem9.Index = 0
        Me.MenuItem9.OwnerDraw = True
        Me.MenuItem9.Text = "-"
        '
        'mnuExit
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuExit, 4)
        Me.mnuExit.Index = 1
        Me.mnuExit.OwnerDraw = True
        Me.mnuExit.Text = "Exit"
        '
        'MenuItem2
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem2, -1)
        Me.MenuItem2.Index = 1
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSelectedItem, Me.mnuSepSelectedItem, Me.mnuSideBySide, Me.mnuSepProblems, Me.mnuProblemsBySeverity, Me.mnuProblemsByType, Me.mnuSepNotes, Me.mnuNotesBySeverity, Me.mnuNotesByType, Me.mnuSepErrors, Me.mnuCompilerErrorsBySeverity, Me.mnuCompilerErrorsByErrorCode})
        Me.MenuItem2.OwnerDraw = True
        Me.MenuItem2.Text = "Reports"
        '
        'mnuSelectedItem
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuSelectedItem, 8)
        Me.mnuSelectedItem.Index = 0
        Me.mnuSelectedItem.OwnerDraw = True
        Me.mnuSelectedItem.Text = "Selected Item..."
        '
        'mnuSepSelectedItem
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuSepSelectedItem, -1)
        Me.mnuSepSelectedItem.Index = 1
        Me.mnuSepSelectedItem.OwnerDraw = True
        Me.mnuSepSelectedItem.Text = "-"
        '
        'mnuSideBySide
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuSideBySide, 13)
        Me.mnuSideBySide.Index = 2
        Me.mnuSideBySide.OwnerDraw = True
        Me.mnuSideBySide.Text = "Synchronized Side by Side Code..."
        '
        'mnuSepProblems
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuSepProblems, -1)
        Me.mnuSepProblems.Index = 3
        Me.mnuSepProblems.OwnerDraw = True
        Me.mnuSepProblems.Text = "-"
        '
        'mnuProblemsBySeverity
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuProblemsBySeverity, 7)
        Me.mnuProblemsBySeverity.Index = 4
        Me.mnuProblemsBySeverity.OwnerDraw = True
        Me.mnuProblemsBySeverity.Text = "Problems by Severity..."
        '
        'mnuProblemsByType
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuProblemsByType, 7)
        Me.mnuProblemsByType.Index = 5
        Me.mnuProblemsByType.OwnerDraw = True
        Me.mnuProblemsByType.Text = "Problems by Type..."
        '
        'mnuSepNotes
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuSepNotes, -1)
        Me.mnuSepNotes.Index = 6
        Me.mnuSepNotes.OwnerDraw = True
        Me.mnuSepNotes.Text = "-"
        '
        'mnuNotesBySeverity
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuNotesBySeverity, 6)
        Me.mnuNotesBySeverity.Index = 7
        Me.mnuNotesBySeverity.OwnerDraw = True
        Me.mnuNotesBySeverity.Text = "Conversion Notes by Severity... "
        '
        'mnuNotesByType
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuNotesByType, 6)
        Me.mnuNotesByType.Index = 8
        Me.mnuNotesByType.OwnerDraw = True
        Me.mnuNotesByType.Text = "Conversion Notes by Type..."
        '
        'mnuSepErrors
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuSepErrors, -1)
        Me.mnuSepErrors.Index = 9
        Me.mnuSepErrors.OwnerDraw = True
        Me.mnuSepErrors.Text = "-"
        '
        'mnuCompilerErrorsBySeverity
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuCompilerErrorsBySeverity, 0)
        Me.mnuCompilerErrorsBySeverity.Index = 10
        Me.mnuCompilerErrorsBySeverity.OwnerDraw = True
        Me.mnuCompilerErrorsBySeverity.Text = "Compiler Errors by Severity..."
        '
        'mnuCompilerErrorsByErrorCode
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuCompilerErrorsByErrorCode, 0)
        Me.mnuCompilerErrorsByErrorCode.Index = 11
        Me.mnuCompilerErrorsByErrorCode.OwnerDraw = True
        Me.mnuCompilerErrorsByErrorCode.Text = "Compiler Errors by Error Code"
        '
        'mnuView
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuView, -1)
        Me.mnuView.Index = 2
        Me.mnuView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuViewGraph, Me.mnuViewList})
        Me.mnuView.OwnerDraw = True
        Me.mnuView.Text = "View"
        '
        'mnuViewGraph
        '
        Me.mnuViewGraph.Checked = True
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuViewGraph, 11)
        Me.mnuViewGraph.Index = 0
        Me.mnuViewGraph.OwnerDraw = True
        Me.mnuViewGraph.Text = "Graph"
        '
        'mnuViewList
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuViewList, 10)
        Me.mnuViewList.Index = 1
        Me.mnuViewList.OwnerDraw = True
        Me.mnuViewList.Text = "List"
        '
        'mnuSelectedItemReport
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuSelectedItemReport, 8)
        Me.mnuSelectedItemReport.Index = 0
        Me.mnuSelectedItemReport.OwnerDraw = True
        Me.mnuSelectedItemReport.Text = "Selected Item..."
        Me.mnuSelectedItemReport.Visible = False
        '
        'MenuItem6
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem6, -1)
        Me.MenuItem6.Index = 1
        Me.MenuItem6.OwnerDraw = True
        Me.MenuItem6.Text = "-"
        Me.MenuItem6.Visible = False
        '
        'mnuProblemsBySeverityReport
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuProblemsBySeverityReport, 7)
        Me.mnuProblemsBySeverityReport.Index = 4
        Me.mnuProblemsBySeverityReport.OwnerDraw = True
        Me.mnuProblemsBySeverityReport.Text = "Problems by Severity..."
        Me.mnuProblemsBySeverityReport.Visible = False
        '
        'mnuProblemsByTypeReport
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuProblemsByTypeReport, 7)
        Me.mnuProblemsByTypeReport.Index = 5
        Me.mnuProblemsByTypeReport.OwnerDraw = True
        Me.mnuProblemsByTypeReport.Text = "Problems by Type..."
        Me.mnuProblemsByTypeReport.Visible = False
        '
        'MenuItem14
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem14, -1)
        Me.MenuItem14.Index = 6
        Me.MenuItem14.OwnerDraw = True
        Me.MenuItem14.Text = "-"
        Me.MenuItem14.Visible = False
        '
        'mnuConversionNotesBySeverityReport
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuConversionNotesBySeverityReport, 6)
        Me.mnuConversionNotesBySeverityReport.Index = 7
        Me.mnuConversionNotesBySeverityReport.OwnerDraw = True
        Me.mnuConversionNotesBySeverityReport.Text = "Conversion Notes by Severity... "
        Me.mnuConversionNotesBySeverityReport.Visible = False
        '
        'mnuConversionNotesByTypeReport
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuConversionNotesByTypeReport, 6)
        Me.mnuConversionNotesByTypeReport.Index = 8
        Me.mnuConversionNotesByTypeReport.OwnerDraw = True
        Me.mnuConversionNotesByTypeReport.Text = "Conversion Notes by Type..."
        Me.mnuConversionNotesByTypeReport.Visible = False
        '
        'MenuItem21
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem21, -1)
        Me.MenuItem21.Index = 9
        Me.MenuItem21.OwnerDraw = True
        Me.MenuItem21.Text = "-"
        Me.MenuItem21.Visible = False
        '
        'mnuCompilerErrorsBySeverityReport
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuCompilerErrorsBySeverityReport, 0)
        Me.mnuCompilerErrorsBySeverityReport.Index = 10
        Me.mnuCompilerErrorsBySeverityReport.OwnerDraw = True
        Me.mnuCompilerErrorsBySeverityReport.Text = "Compiler Errors by Severity..."
        Me.mnuCompilerErrorsBySeverityReport.Visible = False
        '
        'mnuCompilerErrorsByErrorCodeReport
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuCompilerErrorsByErrorCodeReport, 0)
        Me.mnuCompilerErrorsByErrorCodeReport.Index = 11
        Me.mnuCompilerErrorsByErrorCodeReport.OwnerDraw = True
        Me.mnuCompilerErrorsByErrorCodeReport.Text = "Compiler Errors by Error Code"
        Me.mnuCompilerErrorsByErrorCodeReport.Visible = False
        '
        'MenuItem8
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem8, -1)
        Me.MenuItem8.Index = 3
        Me.MenuItem8.OwnerDraw = True
        Me.MenuItem8.Text = "-"
        Me.MenuItem8.Visible = False
        '
        'mnuSideBySideReport
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuSideBySideReport, 13)
        Me.mnuSideBySideReport.Index = 2
        Me.mnuSideBySideReport.OwnerDraw = True
        Me.mnuSideBySideReport.Text = "Synchronized Side by Side Code..."
        Me.mnuSideBySideReport.Visible = False
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2, Me.mnuView})
        '
        'cmReports
        '
        Me.cmReports.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSelectedItemReport, Me.MenuItem6, Me.mnuSideBySideReport, Me.MenuItem8, Me.mnuProblemsBySeverityReport, Me.mnuProblemsByTypeReport, Me.MenuItem14, Me.mnuConversionNotesBySeverityReport, Me.mnuConversionNotesByTypeReport, Me.MenuItem21, Me.mnuCompilerErrorsBySeverityReport, Me.mnuCompilerErrorsByErrorCodeReport})
        '
        'ToolBar1
        '
        Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbGraphView, Me.tbbListView, Me.ToolBarButton1, Me.ToolBarButton6, Me.ToolBarButton5})
        Me.ToolBar1.DropDownArrows = True
        Me.ToolBar1.ImageList = Me.ImageList1
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.Size = New System.Drawing.Size(656, 42)
        Me.ToolBar1.TabIndex = 1
        '
        'tbbGraphView
        '
        Me.tbbGraphView.ImageIndex = 11
        Me.tbbGraphView.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.tbbGraphView.Text = "Graph View"
        '
        'tbbListView
        '
        Me.tbbListView.ImageIndex = 10
        Me.tbbListView.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.tbbListView.Text = "List View"
        '
        'ToolBarButton1
        '
        Me.ToolBarButton1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'ToolBarButton6
        '
        Me.ToolBarButton6.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'ToolBarButton5
        '
        Me.ToolBarButton5.DropDownMenu = Me.cmReports
        Me.ToolBarButton5.ImageIndex = 3
        Me.ToolBarButton5.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.ToolBarButton5.Text = "Reports"
        Me.ToolBarButton5.Visible = False
        '
        'StatusBar2
        '
        Me.StatusBar2.Location = New System.Drawing.Point(0, 403)
        Me.StatusBar2.Name = "StatusBar2"
        Me.StatusBar2.Size = New System.Drawing.Size(656, 22)
        Me.StatusBar2.TabIndex = 3
        Me.StatusBar2.Text = "Ready"
        '
        'pnlCategory
        '
        Me.pnlCategory.BackColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(192, Byte), CType(255, Byte))
        Me.pnlCategory.Controls.Add(Me.pnlProblems)
        Me.pnlCategory.Controls.Add(Me.pnlCompilerErrors)
        Me.pnlCategory.Controls.Add(Me.pnlNotes)
        Me.pnlCategory.Controls.Add(Me.pnlSideBySide)
        Me.pnlCategory.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlCategory.Location = New System.Drawing.Point(0, 42)
        Me.pnlCategory.Name = "pnlCategory"
        Me.pnlCategory.Size = New System.Drawing.Size(120, 361)
        Me.pnlCategory.TabIndex = 4
        '
        'pnlProblems
        '
        Me.pnlProblems.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlProblems.Clicked = False
        Me.pnlProblems.DescColor = System.Drawing.Color.Black
        Me.pnlProblems.DescFont = New System.Drawing.Font("Arial", 8.0!)
        Me.pnlProblems.Description = "Potential Conversion Problems for this File"
        Me.pnlProblems.HighlightColor = System.Drawing.Color.LightYellow
        Me.pnlProblems.HighlightTitleFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.pnlProblems.Icon = CType(resources.GetObject("pnlProblems.Icon"), System.Drawing.Image)
        Me.pnlProblems.IconImageIndex = 7
        Me.pnlProblems.IconImageList = Me.ImageList2
        Me.pnlProblems.Location = New System.Drawing.Point(0, 96)
        Me.pnlProblems.Name = "pnlProblems"
        Me.pnlProblems.RelatedPanels = Nothing
        Me.pnlProblems.Size = New System.Drawing.Size(120, 72)
        Me.pnlProblems.TabIndex = 6
        Me.pnlProblems.Title = "Potential Problems"
        Me.pnlProblems.TitleColor = System.Drawing.Color.Black
        Me.pnlProblems.TitleFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        '
        'pnlCompilerErrors
        '
        Me.pnlCompilerErrors.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlCompilerErrors.Clicked = False
        Me.pnlCompilerErrors.DescColor = System.Drawing.Color.Black
        Me.pnlCompilerErrors.DescFont = New System.Drawing.Font("Arial", 8.0!)
        Me.pnlCompilerErrors.Description = "C# Compiler Errors for this File (Must be Fixed Manually)"
        Me.pnlCompilerErrors.HighlightColor = System.Drawing.Color.LightYellow
        Me.pnlCompilerErrors.HighlightTitleFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.pnlCompilerErrors.Icon = CType(resources.GetObject("pnlCompilerErrors.Icon"), System.Drawing.Image)
        Me.pnlCompilerErrors.IconImageIndex = 0
        Me.pnlCompilerErrors.IconImageList = Me.ImageList2
        Me.pnlCompilerErrors.Location = New System.Drawing.Point(0, 280)
        Me.pnlCompilerErrors.Name = "pnlCompilerErrors"
        Me.pnlCompilerErrors.RelatedPanels = Nothing
        Me.pnlCompilerErrors.Size = New System.Drawing.Size(120, 72)
        Me.pnlCompilerErrors.TabIndex = 5
        Me.pnlCompilerErrors.Title = "Compiler Errors"
        Me.pnlCompilerErrors.TitleColor = System.Drawing.Color.Black
        Me.pnlCompilerErrors.TitleFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        '
        'pnlNotes
        '
        Me.pnlNotes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlNotes.Clicked = False
        Me.pnlNotes.DescColor = System.Drawing.Color.Black
        Me.pnlNotes.DescFont = New System.Drawing.Font("Arial", 8.0!)
        Me.pnlNotes.Description = "Interesting Things Which Happened During Conversion of this File"
        Me.pnlNotes.HighlightColor = System.Drawing.Color.LightYellow
        Me.pnlNotes.HighlightTitleFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.pnlNotes.Icon = CType(resources.GetObject("pnlNotes.Icon"), System.Drawing.Image)
        Me.pnlNotes.IconImageIndex = 6
        Me.pnlNotes.IconImageList = Me.ImageList2
        Me.pnlNotes.Location = New System.Drawing.Point(0, 184)
        Me.pnlNotes.Name = "pnlNotes"
        Me.pnlNotes.RelatedPanels = Nothing
        Me.pnlNotes.Size = New System.Drawing.Size(120, 80)
        Me.pnlNotes.TabIndex = 4
        Me.pnlNotes.Title = "Conversion Notes"
        Me.pnlNotes.TitleColor = System.Drawing.Color.Black
        Me.pnlNotes.TitleFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        '
        'pnlSideBySide
        '
        Me.pnlSideBySide.Clicked = False
        Me.pnlSideBySide.DescColor = System.Drawing.Color.Black
        Me.pnlSideBySide.DescFont = New System.Drawing.Font("Arial", 8.0!)
        Me.pnlSideBySide.Description = "List this File's VB.Net and C# Code Side by Side"
        Me.pnlSideBySide.HighlightColor = System.Drawing.Color.LightYellow
        Me.pnlSideBySide.HighlightTitleFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.pnlSideBySide.Icon = CType(resources.GetObject("pnlSideBySide.Icon"), System.Drawing.Image)
        Me.pnlSideBySide.IconImageIndex = 11
        Me.pnlSideBySide.IconImageList = Me.ImageList2
        Me.pnlSideBySide.Location = New System.Drawing.Point(0, 8)
        Me.pnlSideBySide.Name = "pnlSideBySide"
        Me.pnlSideBySide.RelatedPanels = Nothing
        Me.pnlSideBySide.Size = New System.Drawing.Size(120, 72)
        Me.pnlSideBySide.TabIndex = 3
        Me.pnlSideBySide.Title = "Side by Side Code"
        Me.pnlSideBySide.TitleColor = System.Drawing.Color.Black
        Me.pnlSideBySide.TitleFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        '
        'Splitter2
        '
        Me.Splitter2.Location = New System.Drawing.Point(120, 42)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(8, 361)
        Me.Splitter2.TabIndex = 5
        Me.Splitter2.TabStop = False
        '
        'UcResultsBrowser1
        '
        Me.UcResultsBrowser1.AllImageIndex = 0
        Me.UcResultsBrowser1.BigAllSpName = Nothing
        Me.UcResultsBrowser1.BigDetailSpName = Nothing
        Me.UcResultsBrowser1.BigSpName = Nothing
        Me.UcResultsBrowser1.BigTitle = Nothing
        Me.UcResultsBrowser1.BigXAxisName = Nothing
        Me.UcResultsBrowser1.BigYAxisName = Nothing
        Me.UcResultsBrowser1.Con = Nothing
        Me.UcResultsBrowser1.DetailContextMenu = Nothing
        Me.UcResultsBrowser1.ImageList = Me.ilLinks
        Me.UcResultsBrowser1.ListViewTitleLabel = Nothing
        Me.UcResultsBrowser1.Location = New System.Drawing.Point(512, 176)
        Me.UcResultsBrowser1.Name = "UcResultsBrowser1"
        Me.UcResultsBrowser1.PanelHighlightColor = System.Drawing.Color.Salmon
        Me.UcResultsBrowser1.ResultsView = ResultsBrowser.UcResultsBrowser.View.List
        Me.UcResultsBrowser1.ShowCategories = True
        Me.UcResultsBrowser1.Size = New System.Drawing.Size(144, 104)
        Me.UcResultsBrowser1.Small1AllSpName = Nothing
        Me.UcResultsBrowser1.Small1DetailSpName = Nothing
        Me.UcResultsBrowser1.Small1SpName = Nothing
        Me.UcResultsBrowser1.Small1Title = Nothing
        Me.UcResultsBrowser1.Small1XAxisName = Nothing
        Me.UcResultsBrowser1.Small1YAxisName = Nothing
        Me.UcResultsBrowser1.Small2AllSpName = Nothing
        Me.UcResultsBrowser1.Small2DetailSpName = Nothing
        Me.UcResultsBrowser1.Small2SpName = Nothing
        Me.UcResultsBrowser1.Small2Title = Nothing
        Me.UcResultsBrowser1.Small2XAxisName = Nothing
        Me.UcResultsBrowser1.Small2YAxisName = Nothing
        Me.UcResultsBrowser1.TabIndex = 14
        '
        'pnlCode
        '
        Me.pnlCode.BackColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(192, Byte), CType(255, Byte))
        Me.pnlCode.Controls.Add(Me.Panel2)
        Me.pnlCode.Controls.Add(Me.Panel1)
        Me.pnlCode.Location = New System.Drawing.Point(152, 64)
        Me.pnlCode.Name = "pnlCode"
        Me.pnlCode.Size = New System.Drawing.Size(368, 216)
        Me.pnlCode.TabIndex = 15
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.lblTargetLanguageLabel)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(368, 24)
        Me.Panel2.TabIndex = 1
        '
        'lblTargetLanguageLabel
        '
        Me.lblTargetLanguageLabel.BackColor = System.Drawing.Color.Transparent
        Me.lblTargetLanguageLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTargetLanguageLabel.Image = CType(resources.GetObject("lblTargetLanguageLabel.Image"), System.Drawing.Image)
        Me.lblTargetLanguageLabel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTargetLanguageLabel.Location = New System.Drawing.Point(192, 3)
        Me.lblTargetLanguageLabel.Name = "lblTargetLanguageLabel"
        Me.lblTargetLanguageLabel.Size = New System.Drawing.Size(88, 16)
        Me.lblTargetLanguageLabel.TabIndex = 4
        Me.lblTargetLanguageLabel.Text = "      C# Code"
        Me.lblTargetLanguageLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Image = CType(resources.GetObject("Label1.Image"), System.Drawing.Image)
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Location = New System.Drawing.Point(0, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "      VB.Net Code"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.txtCs)
        Me.Panel1.Controls.Add(Me.splCode)
        Me.Panel1.Controls.Add(Me.txtVb)
        Me.Panel1.Location = New System.Drawing.Point(0, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(368, 192)
        Me.Panel1.TabIndex = 0
        '
        'txtCs
        '
        Me.txtCs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCs.Location = New System.Drawing.Point(176, 0)
        Me.txtCs.Multiline = True
        Me.txtCs.Name = "txtCs"
        Me.txtCs.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtCs.Size = New System.Drawing.Size(192, 192)
        Me.txtCs.TabIndex = 5
        Me.txtCs.Text = ""
        '
        'splCode
        '
        Me.splCode.BackColor = System.Drawing.SystemColors.Control
        Me.splCode.Location = New System.Drawing.Point(168, 0)
        Me.splCode.Name = "splCode"
        Me.splCode.Size = New System.Drawing.Size(8, 192)
        Me.splCode.TabIndex = 4
        Me.splCode.TabStop = False
        '
        'txtVb
        '
        Me.txtVb.Dock = System.Windows.Forms.DockStyle.Left
        Me.txtVb.Location = New System.Drawing.Point(0, 0)
        Me.txtVb.Multiline = True
        Me.txtVb.Name = "txtVb"
        Me.txtVb.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtVb.Size = New System.Drawing.Size(168, 192)
        Me.txtVb.TabIndex = 3
        Me.txtVb.Text = ""
        '
        'frmFileResults
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(656, 425)
        Me.Controls.Add(Me.pnlCode)
        Me.Controls.Add(Me.UcResultsBrowser1)
        Me.Controls.Add(Me.Splitter2)
        Me.Controls.Add(Me.pnlCategory)
        Me.Controls.Add(Me.StatusBar2)
        Me.Controls.Add(Me.ToolBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmFileResults"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "File Results"
        Me.pnlLabelTitles.ResumeLayout(False)
        Me.pnlCategory.ResumeLayout(False)
        Me.pnlCode.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
