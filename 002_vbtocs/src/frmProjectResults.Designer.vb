Partial Class frmProjectResults
    Inherits System.Windows.Forms.Form

	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmProjectResults))
        Me.ToolBar1 = New System.Windows.Forms.ToolBar
        Me.tbbRecheck = New System.Windows.Forms.ToolBarButton
        Me.tbbConvert = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton2 = New System.Windows.Forms.ToolBarButton
        Me.tbbOpenVbProject = New System.Windows.Forms.ToolBarButton
        Me.tbbOpenCSharpProject = New System.Windows.Forms.ToolBarButton
        Me.tbbFileReport = New System.Windows.Forms.ToolBarButton
        Me.tbbProblemsBySeverityReport = New System.Windows.Forms.ToolBarButton
        Me.tbbProblemsByTypeReport = New System.Windows.Forms.ToolBarButton
        Me.tbbProblemsByFile = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton1 = New System.Windows.Forms.ToolBarButton
        Me.tbbGraphView = New System.Windows.Forms.ToolBarButton
        Me.tbbListView = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton4 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton3 = New System.Windows.Forms.ToolBarButton
        Me.cmReports = New System.Windows.Forms.ContextMenu
        Me.mnuSelectedItemReport = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.mnuFilesInProjectReport = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.mnuProblemsBySeverityReport = New System.Windows.Forms.MenuItem
        Me.mnuProblemsByTypeReport = New System.Windows.Forms.MenuItem
        Me.mnuProblemsByFileReport = New System.Windows.Forms.MenuItem
        Me.MenuItem14 = New System.Windows.Forms.MenuItem
        Me.mnuConversionNotesBySeverityReport = New System.Windows.Forms.MenuItem
        Me.mnuConversionNotesByTypeReport = New System.Windows.Forms.MenuItem
        Me.mnuConversionNotesByFileReport = New System.Windows.Forms.MenuItem
        Me.MenuItem21 = New System.Windows.Forms.MenuItem
        Me.mnuCompilerErrorsBySeverityReport = New System.Windows.Forms.MenuItem
        Me.mnuCompilerErrorsByErrorCodeReport = New System.Windows.Forms.MenuItem
        Me.mnuCompilerErrorsByFileReport = New System.Windows.Forms.MenuItem
        Me.ImageList3 = New System.Windows.Forms.ImageList(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuRecheckProject = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuConvertProjectToCSharp = New System.Windows.Forms.MenuItem
        Me.mnuChangeConversionOptions = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.mnuOpenVbProject = New System.Windows.Forms.MenuItem
        Me.mnuOpenCSharpProject = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuReports = New System.Windows.Forms.MenuItem
        Me.mnuSelectedItem = New System.Windows.Forms.MenuItem
        Me.mnuSepFiles = New System.Windows.Forms.MenuItem
        Me.mnuFilesInProject = New System.Windows.Forms.MenuItem
        Me.mnuSepProblems = New System.Windows.Forms.MenuItem
        Me.mnuProblemsBySeverity = New System.Windows.Forms.MenuItem
        Me.mnuProblemsByType = New System.Windows.Forms.MenuItem
        Me.mnuProblemsByFile = New System.Windows.Forms.MenuItem
        Me.mnuSepNotes = New System.Windows.Forms.MenuItem
        Me.mnuNotesBySeverity = New System.Windows.Forms.MenuItem
        Me.mnuNotesByType = New System.Windows.Forms.MenuItem
        Me.mnuNotesByFile = New System.Windows.Forms.MenuItem
        Me.mnuSepErrors = New System.Windows.Forms.MenuItem
        Me.mnuCompilerErrorsBySeverity = New System.Windows.Forms.MenuItem
        Me.mnuCompilerErrorsByErrorCode = New System.Windows.Forms.MenuItem
        Me.mnuCompilerErrorsByFile = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuViewGraph = New System.Windows.Forms.MenuItem
        Me.mnuViewList = New System.Windows.Forms.MenuItem
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.pnlCategory = New System.Windows.Forms.Panel
        Me.pnlProblems = New HighlightPanel.HighlightPanel
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlCompilerErrors = New HighlightPanel.HighlightPanel
        Me.pnlNotes = New HighlightPanel.HighlightPanel
        Me.pnlFiles = New HighlightPanel.HighlightPanel
        Me.VsNetMenuProvider1 = New vbWindowsUI.VSNetMenuProvider(Me.components)
        Me.ilLinks = New System.Windows.Forms.ImageList(Me.components)
        Me.mnuOpenDetail = New System.Windows.Forms.MenuItem
        Me.mnuPrintableReport = New System.Windows.Forms.MenuItem
        Me.mnuFileDetails = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuSideBySideReport = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.mnuProblemsBySeverityReportForFile = New System.Windows.Forms.MenuItem
        Me.mnuProblemsByTypeReportForFile = New System.Windows.Forms.MenuItem
        Me.MenuItem15 = New System.Windows.Forms.MenuItem
        Me.mnuNotesBySeverityReportForFile = New System.Windows.Forms.MenuItem
        Me.mnuNotesByTypeReportForFile = New System.Windows.Forms.MenuItem
        Me.MenuItem23 = New System.Windows.Forms.MenuItem
        Me.mnuErrorsBySeverityReportForFile = New System.Windows.Forms.MenuItem
        Me.mnuErrorsByCodeReportForFile = New System.Windows.Forms.MenuItem
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.pnlLabelTitles = New System.Windows.Forms.Panel
        Me.lblCompilerErrorsTitle = New System.Windows.Forms.Label
        Me.lblConversionNotesTitle = New System.Windows.Forms.Label
        Me.lblPotentialProblemsTitle = New System.Windows.Forms.Label
        Me.lblFileSummaryTitle = New System.Windows.Forms.Label
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.UcResultsBrowser1 = New ResultsBrowser.UcResultsBrowser
        Me.cmFile = New System.Windows.Forms.ContextMenu
        Me.pnlCategory.SuspendLayout()
        Me.pnlLabelTitles.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolBar1
        '
        Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbRecheck, Me.tbbConvert, Me.ToolBarButton2, Me.tbbOpenVbProject, Me.tbbOpenCSharpProject, Me.tbbFileReport, Me.tbbProblemsBySeverityReport, Me.tbbProblemsByTypeReport, Me.tbbProblemsByFile, Me.ToolBarButton1, Me.tbbGraphView, Me.tbbListView, Me.ToolBarButton4, Me.ToolBarButton3})
        Me.ToolBar1.DropDownArrows = True
        Me.ToolBar1.ImageList = Me.ImageList3
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.Size = New System.Drawing.Size(736, 42)
        Me.ToolBar1.TabIndex = 0
        '
        'tbbRecheck
        '
        Me.tbbRecheck.ImageIndex = 1
        Me.tbbRecheck.Text = "Recheck Project..."
        Me.tbbRecheck.ToolTipText = "Recheck  VB.Net Project"
        '
        'tbbConvert
        '
        Me.tbbConvert.ImageIndex = 0
        Me.tbbConvert.Text = "Convert Project to C#..."
        Me.tbbConvert.ToolTipText = "Convert VB.Net Project to C#"
        '
        'ToolBarButton2
        '
        Me.ToolBarButton2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbOpenVbProject
        '
        Me.tbbOpenVbProject.ImageIndex = 5
        Me.tbbOpenVbProject.Text = "Open VB.Net Project..."
        Me.tbbOpenVbProject.ToolTipText = "Open Original VB.Net Project"
        '
        'tbbOpenCSharpProject
        '
        Me.tbbOpenCSharpProject.ImageIndex = 5
        Me.tbbOpenCSharpProject.Text = "Open C# Project..."
        Me.tbbOpenCSharpProject.ToolTipText = "Open Converted C# Project"
        '
        'tbbFileReport
        '
        Me.tbbFileReport.ImageIndex = 3
        Me.tbbFileReport.Text = "File Report..."
        Me.tbbFileReport.Visible = False
        '
        'tbbProblemsBySeverityReport
        '
        Me.tbbProblemsBySeverityReport.ImageIndex = 3
        Me.tbbProblemsBySeverityReport.Text = "Problems by Severity..."
        Me.tbbProblemsBySeverityReport.Visible = False
        '
        'tbbProblemsByTypeReport
        '
        Me.tbbProblemsByTypeReport.ImageIndex = 3
        Me.tbbProblemsByTypeReport.Text = "Problems by Type..."
        Me.tbbProblemsByTypeReport.Visible = False
        '
        'tbbProblemsByFile
        '
        Me.tbbProblemsByFile.ImageIndex = 3
        Me.tbbProblemsByFile.Text = "Problems By File..."
        Me.tbbProblemsByFile.Visible = False
        '
        'ToolBarButton1
        '
        Me.ToolBarButton1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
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
        'ToolBarButton4
        '
        Me.ToolBarButton4.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        Me.ToolBarButton4.Visible = False
        '
        'ToolBarButton3
        '
        Me.ToolBarButton3.DropDownMenu = Me.cmReports
        Me.ToolBarButton3.ImageIndex = 3
        Me.ToolBarButton3.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.ToolBarButton3.Text = "Reports"
        Me.ToolBarButton3.Visible = False
        '
        'cmReports
        '
        Me.cmReports.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSelectedItemReport, Me.MenuItem6, Me.mnuFilesInProjectReport, Me.MenuItem8, Me.mnuProblemsBySeverityReport, Me.mnuProblemsByTypeReport, Me.mnuProblemsByFileReport, Me.MenuItem14, Me.mnuConversionNotesBySeverityReport, Me.mnuConversionNotesByTypeReport, Me.mnuConversionNotesByFileReport, Me.MenuItem21, Me.mnuCompilerErrorsBySeverityReport, Me.mnuCompilerErrorsByErrorCodeReport, Me.mnuCompilerErrorsByFileReport})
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
        'mnuFilesInProjectReport
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuFilesInProjectReport, 12)
        Me.mnuFilesInProjectReport.Index = 2
        Me.mnuFilesInProjectReport.OwnerDraw = True
        Me.mnuFilesInProjectReport.Text = "Files in Project..."
        Me.mnuFilesInProjectReport.Visible = False
        '
        'MenuItem8
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem8, -1)
        Me.MenuItem8.Index = 3
        Me.MenuItem8.OwnerDraw = True
        Me.MenuItem8.Text = "-"
        Me.MenuItem8.Visible = False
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
        'mnuProblemsByFileReport
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuProblemsByFileReport, 7)
        Me.mnuProblemsByFileReport.Index = 6
        Me.mnuProblemsByFileReport.OwnerDraw = True
        Me.mnuProblemsByFileReport.Text = "Problems by File..."
        Me.mnuProblemsByFileReport.Visible = False
        '
        'MenuItem14
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem14, -1)
        Me.MenuItem14.Index = 7
        Me.MenuItem14.OwnerDraw = True
        Me.MenuItem14.Text = "-"
        Me.MenuItem14.Visible = False
        '
        'mnuConversionNotesBySeverityReport
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuConversionNotesBySeverityReport, 6)
        Me.mnuConversionNotesBySeverityReport.Index = 8
        Me.mnuConversionNotesBySeverityReport.OwnerDraw = True
        Me.mnuConversionNotesBySeverityReport.Text = "Conversion Notes by Severity... "
        Me.mnuConversionNotesBySeverityReport.Visible = False
        '
        'mnuConversionNotesByTypeReport
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuConversionNotesByTypeReport, 6)
        Me.mnuConversionNotesByTypeReport.Index = 9
        Me.mnuConversionNotesByTypeReport.OwnerDraw = True
        Me.mnuConversionNotesByTypeReport.Text = "Conversion Notes by Type..."
        Me.mnuConversionNotesByTypeReport.Visible = False
        '
        'mnuConversionNotesByFileReport
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuConversionNotesByFileReport, 6)
        Me.mnuConversionNotesByFileReport.Index = 10
        Me.mnuConversionNotesByFileReport.OwnerDraw = True
        Me.mnuConversionNotesByFileReport.Text = "Conversion Notes by File..."
        Me.mnuConversionNotesByFileReport.Visible = False
        '
        'MenuItem21
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem21, -1)
        Me.MenuItem21.Index = 11
        Me.MenuItem21.OwnerDraw = True
        Me.MenuItem21.Text = "-"
        Me.MenuItem21.Visible = False
        '
        'mnuCompilerErrorsBySeverityReport
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuCompilerErrorsBySeverityReport, 0)
        Me.mnuCompilerErrorsBySeverityReport.Index = 12
        Me.mnuCompilerErrorsBySeverityReport.OwnerDraw = True
        Me.mnuCompilerErrorsBySeverityReport.Text = "Compiler Errors by Severity..."
        Me.mnuCompilerErrorsBySeverityReport.Visible = False
        '
        'mnuCompilerErrorsByErrorCodeReport
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuCompilerErrorsByErrorCodeReport, 0)
        Me.mnuCompilerErrorsByErrorCodeReport.Index = 13
        Me.mnuCompilerErrorsByErrorCodeReport.OwnerDraw = True
        Me.mnuCompilerErrorsByErrorCodeReport.Text = "Compiler Errors by Error Code"
        Me.mnuCompilerErrorsByErrorCodeReport.Visible = False
        '
        'mnuCompilerErrorsByFileReport
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuCompilerErrorsByFileReport, 0)
        Me.mnuCompilerErrorsByFileReport.Index = 14
        Me.mnuCompilerErrorsByFileReport.OwnerDraw = True
        Me.mnuCompilerErrorsByFileReport.Text = "Compiler Errors by File..."
        Me.mnuCompilerErrorsByFileReport.Visible = False
        '
        'ImageList3
        '
        Me.ImageList3.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList3.ImageStream = CType(resources.GetObject("ImageList3.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList3.TransparentColor = System.Drawing.Color.Transparent
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.mnuReports, Me.MenuItem3})
        '
        'MenuItem1
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem1, -1)
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuRecheckProject, Me.MenuItem2, Me.mnuConvertProjectToCSharp, Me.mnuChangeConversionOptions, Me.MenuItem10, Me.mnuOpenVbProject, Me.mnuOpenCSharpProject, Me.MenuItem9, Me.mnuExit})
        Me.MenuItem1.OwnerDraw = True
        Me.MenuItem1.Text = "Project"
        '
        'mnuRecheckProject
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuRecheckProject, 23)
        Me.mnuRecheckProject.Index = 0
        Me.mnuRecheckProject.OwnerDraw = True
        Me.mnuRecheckProject.Text = "Recheck Project..."
        '
        'MenuItem2
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem2, -1)
        Me.MenuItem2.Index = 1
        Me.MenuItem2.OwnerDraw = True
        Me.MenuItem2.Text = "-"
        '
        'mnuConvertProjectToCSharp
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuConvertProjectToCSharp, 0)
        Me.mnuConvertProjectToCSharp.Index = 2
        Me.mnuConvertProjectToCSharp.OwnerDraw = True
        Me.mnuConvertProjectToCSharp.Text = "Convert Project to C#..."
        '
        'mnuChangeConversionOptions
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuChangeConversionOptions, 41)
        Me.mnuChangeConversionOptions.Index = 3
        Me.mnuChangeConversionOptions.OwnerDraw = True
        Me.mnuChangeConversionOptions.Text = "Change Conversion Options..."
        '
        'MenuItem10
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem10, -1)
        Me.MenuItem10.Index = 4
        Me.MenuItem10.OwnerDraw = True
        Me.MenuItem10.Text = "-"
        '
        'mnuOpenVbProject
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuOpenVbProject, 37)
        Me.mnuOpenVbProject.Index = 5
        Me.mnuOpenVbProject.OwnerDraw = True
        Me.mnuOpenVbProject.Text = "Open VB.Net Project..."
        '
        'mnuOpenCSharpProject
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuOpenCSharpProject, 37)
        Me.mnuOpenCSharpProject.Index = 6
        Me.mnuOpenCSharpProject.OwnerDraw = True
        Me.mnuOpenCSharpProject.Text = "Open C# Project..."
        '
        'MenuItem9
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem9, -1)
        Me.MenuItem9.Index = 7
        Me.MenuItem9.OwnerDraw = True
        Me.MenuItem9.Text = "-"
        '
        'mnuExit
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuExit, 32)
        Me.mnuExit.Index = 8
        Me.mnuExit.OwnerDraw = True
        Me.mnuExit.Text = "Exit"
        '
        'mnuReports
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuReports, -1)
        Me.mnuReports.Index = 1
        Me.mnuReports.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSelectedItem, Me.mnuSepFiles, Me.mnuFilesInProject, Me.mnuSepProblems, Me.mnuProblemsBySeverity, Me.mnuProblemsByType, Me.mnuProblemsByFile, Me.mnuSepNotes, Me.mnuNotesBySeverity, Me.mnuNotesByType, Me.mnuNotesByFile, Me.mnuSepErrors, Me.mnuCompilerErrorsBySeverity, Me.mnuCompilerErrorsByErrorCode, Me.mnuCompilerErrorsByFile})
        Me.mnuReports.OwnerDraw = True
        Me.mnuReports.Text = "Reports"
        '
        'mnuSelectedItem
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuSelectedItem, 38)
        Me.mnuSelectedItem.Index = 0
        Me.mnuSelectedItem.OwnerDraw = True
        Me.mnuSelectedItem.Text = "Selected Item..."
        '
        'mnuSepFiles
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuSepFiles, -1)
        Me.mnuSepFiles.Index = 1
        Me.mnuSepFiles.OwnerDraw = True
        Me.mnuSepFiles.Text = "-"
        '
        'mnuFilesInProject
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuFilesInProject, 38)
        Me.mnuFilesInProject.Index = 2
        Me.mnuFilesInProject.OwnerDraw = True
        Me.mnuFilesInProject.Text = "Files in Project..."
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
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuProblemsBySeverity, 38)
        Me.mnuProblemsBySeverity.Index = 4
        Me.mnuProblemsBySeverity.OwnerDraw = True
        Me.mnuProblemsBySeverity.Text = "Problems by Severity..."
        '
        'mnuProblemsByType
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuProblemsByType, 38)
        Me.mnuProblemsByType.Index = 5
        Me.mnuProblemsByType.OwnerDraw = True
        Me.mnuProblemsByType.Text = "Problems by Type..."
        '
        'mnuProblemsByFile
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuProblemsByFile, 38)
        Me.mnuProblemsByFile.Index = 6
        Me.mnuProblemsByFile.OwnerDraw = True
        Me.mnuProblemsByFile.Text = "Problems by File..."
        '
        'mnuSepNotes
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuSepNotes, -1)
        Me.mnuSepNotes.Index = 7
        Me.mnuSepNotes.OwnerDraw = True
        Me.mnuSepNotes.Text = "-"
        '
        'mnuNotesBySeverity
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuNotesBySeverity, 38)
        Me.mnuNotesBySeverity.Index = 8
        Me.mnuNotesBySeverity.OwnerDraw = True
        Me.mnuNotesBySeverity.Text = "Conversion Notes by Severity... "
        '
        'mnuNotesByType
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuNotesByType, 38)
        Me.mnuNotesByType.Index = 9
        Me.mnuNotesByType.OwnerDraw = True
        Me.mnuNotesByType.Text = "Conversion Notes by Type..."
        '
        'mnuNotesByFile
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuNotesByFile, 38)
        Me.mnuNotesByFile.Index = 10
        Me.mnuNotesByFile.OwnerDraw = True
        Me.mnuNotesByFile.Text = "Conversion Notes by File..."
        '
        'mnuSepErrors
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuSepErrors, -1)
        Me.mnuSepErrors.Index = 11
        Me.mnuSepErrors.OwnerDraw = True
        Me.mnuSepErrors.Text = "-"
        '
        'mnuCompilerErrorsBySeverity
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuCompilerErrorsBySeverity, 38)
        Me.mnuCompilerErrorsBySeverity.Index = 12
        Me.mnuCompilerErrorsBySeverity.OwnerDraw = True
        Me.mnuCompilerErrorsBySeverity.Text = "Compiler Errors by Severity..."
        '
        'mnuCompilerErrorsByErrorCode
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuCompilerErrorsByErrorCode, 38)
        Me.mnuCompilerErrorsByErrorCode.Index = 13
        Me.mnuCompilerErrorsByErrorCode.OwnerDraw = True
        Me.mnuCompilerErrorsByErrorCode.Text = "Compiler Errors by Error Code"
        '
        'mnuCompilerErrorsByFile
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuCompilerErrorsByFile, 38)
        Me.mnuCompilerErrorsByFile.Index = 14
        Me.mnuCompilerErrorsByFile.OwnerDraw = True
        Me.mnuCompilerErrorsByFile.Text = "Compiler Errors by File..."
        '
        'MenuItem3
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem3, -1)
        Me.MenuItem3.Index = 2
        Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuViewGraph, Me.mnuViewList})
        Me.MenuItem3.OwnerDraw = True
        Me.MenuItem3.Text = "View"
        '
        'mnuViewGraph
        '
        Me.mnuViewGraph.Checked = True
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuViewGraph, 39)
        Me.mnuViewGraph.Index = 0
        Me.mnuViewGraph.OwnerDraw = True
        Me.mnuViewGraph.Text = "Graph"
        '
        'mnuViewList
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuViewList, 40)
        Me.mnuViewList.Index = 1
        Me.mnuViewList.OwnerDraw = True
        Me.mnuViewList.Text = "List"
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 411)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(736, 22)
        Me.StatusBar1.TabIndex = 2
        Me.StatusBar1.Text = "Ready"
        '
        'pnlCategory
        '
        Me.pnlCategory.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlCategory.Controls.Add(Me.pnlProblems)
        Me.pnlCategory.Controls.Add(Me.pnlCompilerErrors)
        Me.pnlCategory.Controls.Add(Me.pnlNotes)
        Me.pnlCategory.Controls.Add(Me.pnlFiles)
        Me.pnlCategory.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlCategory.Location = New System.Drawing.Point(0, 42)
        Me.pnlCategory.Name = "pnlCategory"
        Me.pnlCategory.Size = New System.Drawing.Size(120, 369)
        Me.pnlCategory.TabIndex = 3
        '
        'pnlProblems
        '
        Me.pnlProblems.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlProblems.Clicked = False
        Me.pnlProblems.DescColor = System.Drawing.Color.Black
        Me.pnlProblems.DescFont = New System.Drawing.Font("Arial", 8.0!)
        Me.pnlProblems.Description = "Potential Conversion Problems for your Project"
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
        'ImageList2
        '
        Me.ImageList2.ImageSize = New System.Drawing.Size(24, 24)
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        '
        'pnlCompilerErrors
        '
        Me.pnlCompilerErrors.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlCompilerErrors.Clicked = False
        Me.pnlCompilerErrors.DescColor = System.Drawing.Color.Black
        Me.pnlCompilerErrors.DescFont = New System.Drawing.Font("Arial", 8.0!)
        Me.pnlCompilerErrors.Description = "C# Compiler Errors (Must be Fixed Manually)"
        Me.pnlCompilerErrors.HighlightColor = System.Drawing.Color.LightYellow
        Me.pnlCompilerErrors.HighlightTitleFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.pnlCompilerErrors.Icon = CType(resources.GetObject("pnlCompilerErrors.Icon"), System.Drawing.Image)
        Me.pnlCompilerErrors.IconImageIndex = 0
        Me.pnlCompilerErrors.IconImageList = Me.ImageList2
        Me.pnlCompilerErrors.Location = New System.Drawing.Point(0, 272)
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
        Me.pnlNotes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlNotes.Clicked = False
        Me.pnlNotes.DescColor = System.Drawing.Color.Black
        Me.pnlNotes.DescFont = New System.Drawing.Font("Arial", 8.0!)
        Me.pnlNotes.Description = "Interesting Things Which Happened During Conversion"
        Me.pnlNotes.HighlightColor = System.Drawing.Color.LightYellow
        Me.pnlNotes.HighlightTitleFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.pnlNotes.Icon = CType(resources.GetObject("pnlNotes.Icon"), System.Drawing.Image)
        Me.pnlNotes.IconImageIndex = 6
        Me.pnlNotes.IconImageList = Me.ImageList2
        Me.pnlNotes.Location = New System.Drawing.Point(0, 184)
        Me.pnlNotes.Name = "pnlNotes"
        Me.pnlNotes.RelatedPanels = Nothing
        Me.pnlNotes.Size = New System.Drawing.Size(120, 72)
        Me.pnlNotes.TabIndex = 4
        Me.pnlNotes.Title = "Conversion Notes"
        Me.pnlNotes.TitleColor = System.Drawing.Color.Black
        Me.pnlNotes.TitleFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        '
        'pnlFiles
        '
        Me.pnlFiles.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlFiles.Clicked = False
        Me.pnlFiles.DescColor = System.Drawing.Color.Black
        Me.pnlFiles.DescFont = New System.Drawing.Font("Arial", 8.0!)
        Me.pnlFiles.Description = "Lists the Files in your Project and their Statistics"
        Me.pnlFiles.HighlightColor = System.Drawing.Color.LightYellow
        Me.pnlFiles.HighlightTitleFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.pnlFiles.Icon = CType(resources.GetObject("pnlFiles.Icon"), System.Drawing.Image)
        Me.pnlFiles.IconImageIndex = 9
        Me.pnlFiles.IconImageList = Me.ImageList2
        Me.pnlFiles.Location = New System.Drawing.Point(0, 8)
        Me.pnlFiles.Name = "pnlFiles"
        Me.pnlFiles.RelatedPanels = Nothing
        Me.pnlFiles.Size = New System.Drawing.Size(120, 72)
        Me.pnlFiles.TabIndex = 3
        Me.pnlFiles.Title = "File Summary"
        Me.pnlFiles.TitleColor = System.Drawing.Color.Black
        Me.pnlFiles.TitleFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        '
        'VsNetMenuProvider1
        '
        Me.VsNetMenuProvider1.ImageList = Me.ilLinks
        '
        'ilLinks
        '
        Me.ilLinks.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilLinks.ImageStream = CType(resources.GetObject("ilLinks.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilLinks.TransparentColor = System.Drawing.Color.Transparent
        '
        'mnuOpenDetail
        '
        Me.mnuOpenDetail.DefaultItem = True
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
        'mnuFileDetails
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuFileDetails, 5)
        Me.mnuFileDetails.Index = 0
        Me.mnuFileDetails.OwnerDraw = True
        Me.mnuFileDetails.Text = "Open File Details..."
        '
        'MenuItem4
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem4, -1)
        Me.MenuItem4.Index = 1
        Me.MenuItem4.OwnerDraw = True
        Me.MenuItem4.Text = "-"
        Me.MenuItem4.Visible = False
        '
        'mnuSideBySideReport
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuSideBySideReport, 13)
        Me.mnuSideBySideReport.Index = 2
        Me.mnuSideBySideReport.OwnerDraw = True
        Me.mnuSideBySideReport.Text = "Synchronized Side by Side Code Report..."
        Me.mnuSideBySideReport.Visible = False
        '
        'MenuItem7
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem7, -1)
        Me.MenuItem7.Index = 3
        Me.MenuItem7.OwnerDraw = True
        Me.MenuItem7.Text = "-"
        Me.MenuItem7.Visible = False
        '
        'mnuProblemsBySeverityReportForFile
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuProblemsBySeverityReportForFile, 7)
        Me.mnuProblemsBySeverityReportForFile.Index = 4
        Me.mnuProblemsBySeverityReportForFile.OwnerDraw = True
        Me.mnuProblemsBySeverityReportForFile.Text = "Problems by Severity Report for File..."
        Me.mnuProblemsBySeverityReportForFile.Visible = False
        '
        'mnuProblemsByTypeReportForFile
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuProblemsByTypeReportForFile, 7)
        Me.mnuProblemsByTypeReportForFile.Index = 5
        Me.mnuProblemsByTypeReportForFile.OwnerDraw = True
        Me.mnuProblemsByTypeReportForFile.Text = "Problems by Type Report for File..."
        Me.mnuProblemsByTypeReportForFile.Visible = False
        '
        'MenuItem15
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem15, -1)
        Me.MenuItem15.Index = 6
        Me.MenuItem15.OwnerDraw = True
        Me.MenuItem15.Text = "-"
        Me.MenuItem15.Visible = False
        '
        'mnuNotesBySeverityReportForFile
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuNotesBySeverityReportForFile, 6)
        Me.mnuNotesBySeverityReportForFile.Index = 7
        Me.mnuNotesBySeverityReportForFile.OwnerDraw = True
        Me.mnuNotesBySeverityReportForFile.Text = "Conversion Notes by Severity Report for File... "
        Me.mnuNotesBySeverityReportForFile.Visible = False
        '
        'mnuNotesByTypeReportForFile
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuNotesByTypeReportForFile, 6)
        Me.mnuNotesByTypeReportForFile.Index = 8
        Me.mnuNotesByTypeReportForFile.OwnerDraw = True
        Me.mnuNotesByTypeReportForFile.Text = "Conversion Notes by Type Report for File..."
        Me.mnuNotesByTypeReportForFile.Visible = False
        '
        'MenuItem23
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem23, -1)
        Me.MenuItem23.Index = 9
        Me.MenuItem23.OwnerDraw = True
        Me.MenuItem23.Text = "-"
        Me.MenuItem23.Visible = False
        '
        'mnuErrorsBySeverityReportForFile
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuErrorsBySeverityReportForFile, 0)
        Me.mnuErrorsBySeverityReportForFile.Index = 10
        Me.mnuErrorsBySeverityReportForFile.OwnerDraw = True
        Me.mnuErrorsBySeverityReportForFile.Text = "Compiler Errors by Severity Report for File..."
        Me.mnuErrorsBySeverityReportForFile.Visible = False
        '
        'mnuErrorsByCodeReportForFile
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.mnuErrorsByCodeReportForFile, 0)
        Me.mnuErrorsByCodeReportForFile.Index = 11
        Me.mnuErrorsByCodeReportForFile.OwnerDraw = True
        Me.mnuErrorsByCodeReportForFile.Text = "Compiler Errors by Error Code Report for File..."
        Me.mnuErrorsByCodeReportForFile.Visible = False
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOpenDetail, Me.mnuPrintableReport})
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
        Me.pnlLabelTitles.TabIndex = 12
        Me.pnlLabelTitles.Visible = False
        '
        'lblCompilerErrorsTitle
        '
        Me.lblCompilerErrorsTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblCompilerErrorsTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCompilerErrorsTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompilerErrorsTitle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblCompilerErrorsTitle.ImageIndex = 0
        Me.lblCompilerErrorsTitle.ImageList = Me.ilLinks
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
        Me.lblConversionNotesTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblConversionNotesTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblConversionNotesTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConversionNotesTitle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblConversionNotesTitle.ImageIndex = 35
        Me.lblConversionNotesTitle.ImageList = Me.ilLinks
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
        Me.lblPotentialProblemsTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblPotentialProblemsTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPotentialProblemsTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPotentialProblemsTitle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblPotentialProblemsTitle.ImageIndex = 28
        Me.lblPotentialProblemsTitle.ImageList = Me.ilLinks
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
        Me.lblFileSummaryTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblFileSummaryTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFileSummaryTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileSummaryTitle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblFileSummaryTitle.ImageIndex = 8
        Me.lblFileSummaryTitle.ImageList = Me.ilLinks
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
        Me.Splitter1.Location = New System.Drawing.Point(120, 42)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(8, 369)
        Me.Splitter1.TabIndex = 4
        Me.Splitter1.TabStop = False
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
        Me.UcResultsBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UcResultsBrowser1.ImageList = Me.ilLinks
        Me.UcResultsBrowser1.ListViewTitleLabel = Nothing
        Me.UcResultsBrowser1.Location = New System.Drawing.Point(128, 42)
        Me.UcResultsBrowser1.Name = "UcResultsBrowser1"
        Me.UcResultsBrowser1.PanelHighlightColor = System.Drawing.Color.Salmon
        Me.UcResultsBrowser1.ResultsView = ResultsBrowser.UcResultsBrowser.View.List
        Me.UcResultsBrowser1.ShowCategories = True
        Me.UcResultsBrowser1.Size = New System.Drawing.Size(608, 369)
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
        Me.UcResultsBrowser1.TabIndex = 13
        '
        'cmFile
        '
        Me.cmFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileDetails, Me.MenuItem4, Me.mnuSideBySideReport, Me.MenuItem7, Me.mnuProblemsBySeverityReportForFile, Me.mnuProblemsByTypeReportForFile, Me.MenuItem15, Me.mnuNotesBySeverityReportForFile, Me.mnuNotesByTypeReportForFile, Me.MenuItem23, Me.mnuErrorsBySeverityReportForFile, Me.mnuErrorsByCodeReportForFile})
        '
        'frmProjectResults
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(736, 433)
        Me.Controls.Add(Me.UcResultsBrowser1)
        Me.Controls.Add(Me.pnlLabelTitles)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.pnlCategory)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.ToolBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmProjectResults"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Project Results"
        Me.pnlCategory.ResumeLayout(False)
        Me.pnlLabelTitles.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents VsNetMenuProvider1 As vbWindowsUI.VSNetMenuProvider
    Friend WithEvents ilLinks As System.Windows.Forms.ImageList
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents pnlCategory As System.Windows.Forms.Panel
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents pnlNotes As HighlightPanel.HighlightPanel
    Friend WithEvents pnlCompilerErrors As HighlightPanel.HighlightPanel
    Friend WithEvents mnuRecheckProject As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpenVbProject As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpenCSharpProject As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents tbbRecheck As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbOpenVbProject As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbOpenCSharpProject As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuSelectedItem As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProblemsBySeverity As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProblemsByType As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProblemsByFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNotesBySeverity As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNotesByType As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNotesByFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCompilerErrorsBySeverity As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCompilerErrorsByErrorCode As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCompilerErrorsByFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpenDetail As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrintableReport As System.Windows.Forms.MenuItem
    Friend WithEvents pnlFiles As HighlightPanel.HighlightPanel
    Friend WithEvents pnlProblems As HighlightPanel.HighlightPanel
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewGraph As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewList As System.Windows.Forms.MenuItem
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents lblFileSummaryTitle As System.Windows.Forms.Label
    Friend WithEvents lblPotentialProblemsTitle As System.Windows.Forms.Label
    Friend WithEvents lblConversionNotesTitle As System.Windows.Forms.Label
    Friend WithEvents lblCompilerErrorsTitle As System.Windows.Forms.Label
    Friend WithEvents pnlLabelTitles As System.Windows.Forms.Panel
    Friend WithEvents UcResultsBrowser1 As ResultsBrowser.UcResultsBrowser
    Friend WithEvents mnuFilesInProject As System.Windows.Forms.MenuItem
    Friend WithEvents cmReports As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem21 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSelectedItemReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFilesInProjectReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProblemsBySeverityReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProblemsByTypeReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProblemsByFileReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConversionNotesBySeverityReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConversionNotesByTypeReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConversionNotesByFileReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCompilerErrorsBySeverityReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCompilerErrorsByErrorCodeReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCompilerErrorsByFileReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReports As System.Windows.Forms.MenuItem
    Friend WithEvents tbbGraphView As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbListView As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbFileReport As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbProblemsByTypeReport As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbProblemsBySeverityReport As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbProblemsByFile As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton4 As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmFile As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuFileDetails As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSideBySideReport As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem23 As System.Windows.Forms.MenuItem
    Friend WithEvents ImageList3 As System.Windows.Forms.ImageList
    Friend WithEvents mnuProblemsBySeverityReportForFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProblemsByTypeReportForFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNotesBySeverityReportForFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNotesByTypeReportForFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuErrorsBySeverityReportForFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuErrorsByCodeReportForFile As System.Windows.Forms.MenuItem
    Friend WithEvents tbbConvert As System.Windows.Forms.ToolBarButton
	Friend WithEvents mnuConvertProjectToCSharp As System.Windows.Forms.MenuItem
	Friend WithEvents mnuSepProblems As System.Windows.Forms.MenuItem
	Friend WithEvents mnuSepNotes As System.Windows.Forms.MenuItem
	Friend WithEvents mnuSepErrors As System.Windows.Forms.MenuItem
	Friend WithEvents mnuSepFiles As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeConversionOptions As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
End Class
