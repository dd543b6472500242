Imports ReportListView
Imports vbWindowsUI
Imports VbPowerPack

Partial Class frmMultipleProjects
    Inherits System.Windows.Forms.Form


    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMultipleProjects))
        Me.ToolBar1 = New System.Windows.Forms.ToolBar
        Me.tbbConvertProjects = New System.Windows.Forms.ToolBarButton
        Me.tbbConvertSelectedProjects = New System.Windows.Forms.ToolBarButton
        Me.tbbProjectDetails = New System.Windows.Forms.ToolBarButton
        Me.tbbOpenCSharpProject = New System.Windows.Forms.ToolBarButton
        Me.tbbOpenVbProject = New System.Windows.Forms.ToolBarButton
        Me.ilLinks = New System.Windows.Forms.ImageList(Me.components)
        Me.sbMain = New System.Windows.Forms.StatusBar
        Me.sbpNbrProjects = New System.Windows.Forms.StatusBarPanel
        Me.sbpPathName = New System.Windows.Forms.StatusBarPanel
        Me.VsNetMenuProvider1 = New vbWindowsUI.VSNetMenuProvider(Me.components)
        Me.ilMain = New System.Windows.Forms.ImageList(Me.components)
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuNewProjectList = New System.Windows.Forms.MenuItem
        Me.mnuOpenProjectList = New System.Windows.Forms.MenuItem
        Me.mnuSaveProjectListAs = New System.Windows.Forms.MenuItem
        Me.mnuRenameProjectList = New System.Windows.Forms.MenuItem
        Me.mnuDeleteProjectList = New System.Windows.Forms.MenuItem
        Me.mnuSeperator1 = New System.Windows.Forms.MenuItem
        Me.mnuAddProjectToList = New System.Windows.Forms.MenuItem
        Me.mnuAddProjectsFromFolder = New System.Windows.Forms.MenuItem
        Me.mnuAddProjectsInFolderAndSubfolders = New System.Windows.Forms.MenuItem
        Me.mnuAddProjectsFromSolution = New System.Windows.Forms.MenuItem
        Me.mnuRemoveSelectedProjectsFromList = New System.Windows.Forms.MenuItem
        Me.mnuSeperator2 = New System.Windows.Forms.MenuItem
        Me.mnuConvertAllProjects = New System.Windows.Forms.MenuItem
        Me.mnuConvertSelectedProjects = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuSeperator3 = New System.Windows.Forms.MenuItem
        Me.mnuProject = New System.Windows.Forms.MenuItem
        Me.mnuOpenProjectDetails = New System.Windows.Forms.MenuItem
        Me.MenuItem18 = New System.Windows.Forms.MenuItem
        Me.mnuOpenCSharpProject = New System.Windows.Forms.MenuItem
        Me.mnuOpenVbProject = New System.Windows.Forms.MenuItem
        Me.mnuSeperator4 = New System.Windows.Forms.MenuItem
        Me.mnuAddProject = New System.Windows.Forms.MenuItem
        Me.mnuAddProjectsInFolder = New System.Windows.Forms.MenuItem
        Me.mnuAddProjectsInSolution = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.mnuRemoveSelectedProjects = New System.Windows.Forms.MenuItem
        Me.MenuItem16 = New System.Windows.Forms.MenuItem
        Me.mnuClearList = New System.Windows.Forms.MenuItem
        Me.mnuReports = New System.Windows.Forms.MenuItem
        Me.mnuProjectListSummaryByStatusReport = New System.Windows.Forms.MenuItem
        Me.mnuProjectListSummaryByProjectReport = New System.Windows.Forms.MenuItem
        Me.mnuAllProjectsByLinesOfCodeReport = New System.Windows.Forms.MenuItem
        Me.mnuAllProjectsInListByProblemsReport = New System.Windows.Forms.MenuItem
        Me.mnuAllProjectsByNotesReport = New System.Windows.Forms.MenuItem
        Me.mnuAllProjectsInListByErrorsReport = New System.Windows.Forms.MenuItem
        Me.mnuAllProjectsInListByTimeReport = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuProblemsByProjectReport = New System.Windows.Forms.MenuItem
        Me.mnuProblemsBySeverityReport = New System.Windows.Forms.MenuItem
        Me.mnuProblemsByTypeReport = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.mnuConversionNotesBySeverityReport = New System.Windows.Forms.MenuItem
        Me.mnuConversionNotesByTypeReport = New System.Windows.Forms.MenuItem
        Me.mnuConversionNotesByProject = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuErrorsByProjectReport = New System.Windows.Forms.MenuItem
        Me.mnuErrorsBySeverityReport = New System.Windows.Forms.MenuItem
        Me.mnuErrorsByErrorCodeReport = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuContext = New System.Windows.Forms.MenuItem
        Me.mnuProjectDetails = New System.Windows.Forms.MenuItem
        Me.MenuItem19 = New System.Windows.Forms.MenuItem
        Me.mnuOpenConvertedCSharpProject = New System.Windows.Forms.MenuItem
        Me.mnuOpenOriginalVBProject = New System.Windows.Forms.MenuItem
        Me.MenuItem20 = New System.Windows.Forms.MenuItem
        Me.mnuAdd_Project = New System.Windows.Forms.MenuItem
        Me.mnuAddProjectsInFolderAndItsSubfolders = New System.Windows.Forms.MenuItem
        Me.mnuAddProjectsFromASolution = New System.Windows.Forms.MenuItem
        Me.mnuRemoveSelected_Projects = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.mnuConvertedSelectedProjects = New System.Windows.Forms.MenuItem
        Me.mnuCheckSelected_Projects = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuRebuildSolutions = New System.Windows.Forms.MenuItem
        Me.mnuRebuidVBProjects = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.mnuIntroduction = New System.Windows.Forms.MenuItem
        Me.mnuProgramFeatures = New System.Windows.Forms.MenuItem
        Me.mnuFaq = New System.Windows.Forms.MenuItem
        Me.mnuReasonsToConvert = New System.Windows.Forms.MenuItem
        Me.MenuItem14 = New System.Windows.Forms.MenuItem
        Me.mnuConvertProject = New System.Windows.Forms.MenuItem
        Me.mnuConvertMultiple = New System.Windows.Forms.MenuItem
        Me.mnuConvertScript = New System.Windows.Forms.MenuItem
        Me.mnuUseCommandLineInterface = New System.Windows.Forms.MenuItem
        Me.MenuItem22 = New System.Windows.Forms.MenuItem
        Me.mnuBuyProgram = New System.Windows.Forms.MenuItem
        Me.mnuUnlockProgram = New System.Windows.Forms.MenuItem
        Me.TaskPane2 = New VbPowerPack.TaskPane
        Me.TaskFrame1 = New VbPowerPack.TaskFrame
        Me.Label1 = New System.Windows.Forms.Label
        Me.llAddProjectsInAFolder = New System.Windows.Forms.LinkLabel
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.llClearProjectList = New System.Windows.Forms.LinkLabel
        Me.llRemoveSelectedProjects = New System.Windows.Forms.LinkLabel
        Me.llAddProjectsInSolution = New System.Windows.Forms.LinkLabel
        Me.llAddProjectsInFolderAndSubfolders = New System.Windows.Forms.LinkLabel
        Me.llAddProject = New System.Windows.Forms.LinkLabel
        Me.TaskFrame2 = New VbPowerPack.TaskFrame
        Me.Label16 = New System.Windows.Forms.Label
        Me.llConvertSelectedProjects = New System.Windows.Forms.LinkLabel
        Me.lLConvertAllProjects = New System.Windows.Forms.LinkLabel
        Me.Label17 = New System.Windows.Forms.Label
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.lvProjects = New ReportListView.ReportListView
        Me.chStatus = New System.Windows.Forms.ColumnHeader
        Me.chFileName = New System.Windows.Forms.ColumnHeader
        Me.chLines = New System.Windows.Forms.ColumnHeader
        Me.chCsLines = New System.Windows.Forms.ColumnHeader
        Me.chProblems = New System.Windows.Forms.ColumnHeader
        Me.chNotes = New System.Windows.Forms.ColumnHeader
        Me.chCsLinesInError = New System.Windows.Forms.ColumnHeader
        Me.chPctAccurate = New System.Windows.Forms.ColumnHeader
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.fbdProjects = New System.Windows.Forms.FolderBrowserDialog
        Me.ofdSolution = New System.Windows.Forms.OpenFileDialog
        Me.ofdProject = New System.Windows.Forms.OpenFileDialog
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        CType(Me.sbpNbrProjects, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpPathName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TaskPane2.SuspendLayout()
        Me.TaskFrame1.SuspendLayout()
        Me.TaskFrame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolBar1
        '
        Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbConvertProjects, Me.tbbConvertSelectedProjects, Me.tbbProjectDetails, Me.tbbOpenCSharpProject, Me.tbbOpenVbProject})
        Me.ToolBar1.DropDownArrows = True
        Me.ToolBar1.ImageList = Me.ilLinks
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.Size = New System.Drawing.Size(772, 42)
        Me.ToolBar1.TabIndex = 0
        '
        'tbbConvertProjects
        '
        Me.tbbConvertProjects.ImageIndex = 0
        Me.tbbConvertProjects.Text = "Convert All Projects..."
        '
        'tbbConvertSelectedProjects
        '
        Me.tbbConvertSelectedProjects.ImageIndex = 0
        Me.tbbConvertSelectedProjects.Text = "Convert Selected Projects..."
        '
        'tbbProjectDetails
        '
        Me.tbbProjectDetails.ImageIndex = 36
        Me.tbbProjectDetails.Text = "Project Details..."
        '
        'tbbOpenCSharpProject
        '
        Me.tbbOpenCSharpProject.ImageIndex = 36
        Me.tbbOpenCSharpProject.Text = "Open Converted C# Project..."
        '
        'tbbOpenVbProject
        '
        Me.tbbOpenVbProject.ImageIndex = 36
        Me.tbbOpenVbProject.Text = "Open Original VB.Net Project..."
        '
        'ilLinks
        '
        Me.ilLinks.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilLinks.ImageStream = CType(resources.GetObject("ilLinks.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilLinks.TransparentColor = System.Drawing.Color.Transparent
        '
        'sbMain
        '
        Me.sbMain.Location = New System.Drawing.Point(0, 488)
        Me.sbMain.Name = "sbMain"
        Me.sbMain.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sbpNbrProjects, Me.sbpPathName})
        Me.sbMain.ShowPanels = True
        Me.sbMain.Size = New System.Drawing.Size(772, 22)
        Me.sbMain.TabIndex = 1
        '
        'sbpNbrProjects
        '
        Me.sbpNbrProjects.Text = "0 Projects in List"
        Me.sbpNbrProjects.Width = 130
        '
        'sbpPathName
        '
        Me.sbpPathName.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.sbpPathName.Width = 626
        '
        'VsNetMenuProvider1
        '
        Me.VsNetMenuProvider1.ImageList = Me.ilMain
        '
        'ilMain
        '
        Me.ilMain.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilMain.ImageStream = CType(resources.GetObject("ilMain.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilMain.TransparentColor = System.Drawing.Color.Transparent
        '
        'mnuFile
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuFile, -1)
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNewProjectList, Me.mnuOpenProjectList, Me.mnuSaveProjectListAs, Me.mnuRenameProjectList, Me.mnuDeleteProjectList, Me.mnuSeperator1, Me.mnuAddProjectToList, Me.mnuAddProjectsFromFolder, Me.mnuAddProjectsInFolderAndSubfolders, Me.mnuAddProjectsFromSolution, Me.mnuRemoveSelectedProjectsFromList, Me.mnuSeperator2, Me.mnuConvertAllProjects, Me.mnuConvertSelectedProjects, Me.mnuExit})
        Me.mnuFile.OwnerDraw = True
        Me.mnuFile.Text = "File"
        '
        'mnuNewProjectList
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuNewProjectList, 34)
        Me.mnuNewProjectList.Index = 0
        Me.mnuNewProjectList.OwnerDraw = True
        Me.mnuNewProjectList.Text = "New Project List..."
        '
        'mnuOpenProjectList
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuOpenProjectList, 15)
        Me.mnuOpenProjectList.Index = 1
        Me.mnuOpenProjectList.OwnerDraw = True
        Me.mnuOpenProjectList.Text = "Open Project List..."
        '
        'mnuSaveProjectListAs
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuSaveProjectListAs, 31)
        Me.mnuSaveProjectListAs.Index = 2
        Me.mnuSaveProjectListAs.OwnerDraw = True
        Me.mnuSaveProjectListAs.Text = "Save Project List As..."
        '
        'mnuRenameProjectList
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuRenameProjectList, 43)
        Me.mnuRenameProjectList.Index = 3
        Me.mnuRenameProjectList.OwnerDraw = True
        Me.mnuRenameProjectList.Text = "Rename Project List..."
        '
        'mnuDeleteProjectList
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuDeleteProjectList, 41)
        Me.mnuDeleteProjectList.Index = 4
        Me.mnuDeleteProjectList.OwnerDraw = True
        Me.mnuDeleteProjectList.Text = "Delete this Project List..."
        '
        'mnuSeperator1
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuSeperator1, -1)
        Me.mnuSeperator1.Index = 5
        Me.mnuSeperator1.OwnerDraw = True
        Me.mnuSeperator1.Text = "-"
        '
        'mnuAddProjectToList
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuAddProjectToList, 8)
        Me.mnuAddProjectToList.Index = 6
        Me.mnuAddProjectToList.OwnerDraw = True
        Me.mnuAddProjectToList.Text = "Add Project..."
        '
        'mnuAddProjectsFromFolder
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuAddProjectsFromFolder, 2)
        Me.mnuAddProjectsFromFolder.Index = 7
        Me.mnuAddProjectsFromFolder.OwnerDraw = True
        Me.mnuAddProjectsFromFolder.Text = "Add Projects in Folder..."
        '
        'mnuAddProjectsInFolderAndSubfolders
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuAddProjectsInFolderAndSubfolders, 2)
        Me.mnuAddProjectsInFolderAndSubfolders.Index = 8
        Me.mnuAddProjectsInFolderAndSubfolders.OwnerDraw = True
        Me.mnuAddProjectsInFolderAndSubfolders.Text = "Add Projects in Folder and its Subfolders..."
        '
        'mnuAddProjectsFromSolution
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuAddProjectsFromSolution, 2)
        Me.mnuAddProjectsFromSolution.Index = 9
        Me.mnuAddProjectsFromSolution.OwnerDraw = True
        Me.mnuAddProjectsFromSolution.Text = "Add Projects in Solution..."
        '
        'mnuRemoveSelectedProjectsFromList
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuRemoveSelectedProjectsFromList, 41)
        Me.mnuRemoveSelectedProjectsFromList.Index = 10
        Me.mnuRemoveSelectedProjectsFromList.OwnerDraw = True
        Me.mnuRemoveSelectedProjectsFromList.Text = "Remove Selected Projects..."
        '
        'mnuSeperator2
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuSeperator2, -1)
        Me.mnuSeperator2.Index = 11
        Me.mnuSeperator2.OwnerDraw = True
        Me.mnuSeperator2.Text = "-"
        '
        'mnuConvertAllProjects
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuConvertAllProjects, 0)
        Me.mnuConvertAllProjects.Index = 12
        Me.mnuConvertAllProjects.OwnerDraw = True
        Me.mnuConvertAllProjects.Text = "Convert All Projects..."
        '
        'mnuConvertSelectedProjects
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuConvertSelectedProjects, 0)
        Me.mnuConvertSelectedProjects.Index = 13
        Me.mnuConvertSelectedProjects.OwnerDraw = True
        Me.mnuConvertSelectedProjects.Text = "Convert Selected Projects..."
        '
        'mnuExit
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuExit, 41)
        Me.mnuExit.Index = 14
        Me.mnuExit.OwnerDraw = True
        Me.mnuExit.Text = "Exit"
        '
        'mnuSeperator3
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuSeperator3, -1)
        Me.mnuSeperator3.Index = -1
        Me.mnuSeperator3.OwnerDraw = True
        Me.mnuSeperator3.Text = "-"
        '
        'mnuProject
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuProject, -1)
        Me.mnuProject.Index = 1
        Me.mnuProject.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOpenProjectDetails, Me.MenuItem18, Me.mnuOpenCSharpProject, Me.mnuOpenVbProject})
        Me.mnuProject.OwnerDraw = True
        Me.mnuProject.Text = "Project"
        '
        'mnuOpenProjectDetails
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuOpenProjectDetails, 30)
        Me.mnuOpenProjectDetails.Index = 0
        Me.mnuOpenProjectDetails.OwnerDraw = True
        Me.mnuOpenProjectDetails.Text = "Project Details..."
        '
        'MenuItem18
        '
        VsNetMenuProvider1.SetImageIndex(Me.MenuItem18, -1)
        Me.MenuItem18.Index = 1
        Me.MenuItem18.OwnerDraw = True
        Me.MenuItem18.Text = "-"
        '
        'mnuOpenCSharpProject
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuOpenCSharpProject, 15)
        Me.mnuOpenCSharpProject.Index = 2
        Me.mnuOpenCSharpProject.OwnerDraw = True
        Me.mnuOpenCSharpProject.Text = "Open Converted C# Project..."
        '
        'mnuOpenVbProject
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuOpenVbProject, 15)
        Me.mnuOpenVbProject.Index = 3
        Me.mnuOpenVbProject.OwnerDraw = True
        Me.mnuOpenVbProject.Text = "Open Original VB.Net Project..."
        '
        'mnuSeperator4
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuSeperator4, -1)
        Me.mnuSeperator4.Index = -1
        Me.mnuSeperator4.OwnerDraw = True
        Me.mnuSeperator4.Text = "-"
        '
        'mnuAddProject
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuAddProject, 38)
        Me.mnuAddProject.Index = -1
        Me.mnuAddProject.OwnerDraw = True
        Me.mnuAddProject.Text = "Add Project..."
        '
        'mnuAddProjectsInFolder
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuAddProjectsInFolder, 38)
        Me.mnuAddProjectsInFolder.Index = -1
        Me.mnuAddProjectsInFolder.OwnerDraw = True
        Me.mnuAddProjectsInFolder.ShowShortcut = False
        Me.mnuAddProjectsInFolder.Text = "Add Project in a Folder and its Subfolders..."
        '
        'mnuAddProjectsInSolution
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuAddProjectsInSolution, 38)
        Me.mnuAddProjectsInSolution.Index = -1
        Me.mnuAddProjectsInSolution.OwnerDraw = True
        Me.mnuAddProjectsInSolution.Text = "Add Projects in a Solution..."
        '
        'MenuItem10
        '
        VsNetMenuProvider1.SetImageIndex(Me.MenuItem10, -1)
        Me.MenuItem10.Index = -1
        Me.MenuItem10.OwnerDraw = True
        Me.MenuItem10.Text = "-"
        '
        'mnuRemoveSelectedProjects
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuRemoveSelectedProjects, 39)
        Me.mnuRemoveSelectedProjects.Index = -1
        Me.mnuRemoveSelectedProjects.OwnerDraw = True
        Me.mnuRemoveSelectedProjects.Text = "Remove Selected Projects..."
        '
        'MenuItem16
        '
        VsNetMenuProvider1.SetImageIndex(Me.MenuItem16, -1)
        Me.MenuItem16.Index = -1
        Me.MenuItem16.OwnerDraw = True
        Me.MenuItem16.Text = "-"
        '
        'mnuClearList
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuClearList, 41)
        Me.mnuClearList.Index = -1
        Me.mnuClearList.OwnerDraw = True
        Me.mnuClearList.Text = "Clear List..."
        '
        'mnuReports
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuReports, -1)
        Me.mnuReports.Index = 3
        Me.mnuReports.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuProjectListSummaryByStatusReport, Me.mnuProjectListSummaryByProjectReport, Me.mnuAllProjectsByLinesOfCodeReport, Me.mnuAllProjectsInListByProblemsReport, Me.mnuAllProjectsByNotesReport, Me.mnuAllProjectsInListByErrorsReport, Me.mnuAllProjectsInListByTimeReport, Me.MenuItem3, Me.mnuProblemsByProjectReport, Me.mnuProblemsBySeverityReport, Me.mnuProblemsByTypeReport, Me.MenuItem13, Me.mnuConversionNotesBySeverityReport, Me.mnuConversionNotesByTypeReport, Me.mnuConversionNotesByProject, Me.MenuItem4, Me.mnuErrorsByProjectReport, Me.mnuErrorsBySeverityReport, Me.mnuErrorsByErrorCodeReport})
        Me.mnuReports.OwnerDraw = True
        Me.mnuReports.Text = "Reports"
        '
        'mnuProjectListSummaryByStatusReport
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuProjectListSummaryByStatusReport, 35)
        Me.mnuProjectListSummaryByStatusReport.Index = 0
        Me.mnuProjectListSummaryByStatusReport.OwnerDraw = True
        Me.mnuProjectListSummaryByStatusReport.Text = "Projects by Project Status..."
        '
        'mnuProjectListSummaryByProjectReport
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuProjectListSummaryByProjectReport, 35)
        Me.mnuProjectListSummaryByProjectReport.Index = 1
        Me.mnuProjectListSummaryByProjectReport.OwnerDraw = True
        Me.mnuProjectListSummaryByProjectReport.Text = "Projects by Project Name..."
        '
        'mnuAllProjectsByLinesOfCodeReport
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuAllProjectsByLinesOfCodeReport, 35)
        Me.mnuAllProjectsByLinesOfCodeReport.Index = 2
        Me.mnuAllProjectsByLinesOfCodeReport.OwnerDraw = True
        Me.mnuAllProjectsByLinesOfCodeReport.Text = "Projects by Lines of Code..."
        '
        'mnuAllProjectsInListByProblemsReport
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuAllProjectsInListByProblemsReport, 35)
        Me.mnuAllProjectsInListByProblemsReport.Index = 3
        Me.mnuAllProjectsInListByProblemsReport.OwnerDraw = True
        Me.mnuAllProjectsInListByProblemsReport.Text = "Projects by Nbr of Potential Problems..."
        '
        'mnuAllProjectsByNotesReport
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuAllProjectsByNotesReport, 35)
        Me.mnuAllProjectsByNotesReport.Index = 4
        Me.mnuAllProjectsByNotesReport.OwnerDraw = True
        Me.mnuAllProjectsByNotesReport.Text = "Projects by Nbr of Conversion Notes..."
        '
        'mnuAllProjectsInListByErrorsReport
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuAllProjectsInListByErrorsReport, 35)
        Me.mnuAllProjectsInListByErrorsReport.Index = 5
        Me.mnuAllProjectsInListByErrorsReport.OwnerDraw = True
        Me.mnuAllProjectsInListByErrorsReport.Text = "Projects by Nbr of C# Compiler Errors..."
        '
        'mnuAllProjectsInListByTimeReport
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuAllProjectsInListByTimeReport, 35)
        Me.mnuAllProjectsInListByTimeReport.Index = 6
        Me.mnuAllProjectsInListByTimeReport.OwnerDraw = True
        Me.mnuAllProjectsInListByTimeReport.Text = "Projects by Conversion Time..."
        '
        'MenuItem3
        '
        VsNetMenuProvider1.SetImageIndex(Me.MenuItem3, -1)
        Me.MenuItem3.Index = 7
        Me.MenuItem3.OwnerDraw = True
        Me.MenuItem3.Text = "-"
        '
        'mnuProblemsByProjectReport
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuProblemsByProjectReport, 44)
        Me.mnuProblemsByProjectReport.Index = 8
        Me.mnuProblemsByProjectReport.OwnerDraw = True
        Me.mnuProblemsByProjectReport.Text = "Potential Problems by Project..."
        '
        'mnuProblemsBySeverityReport
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuProblemsBySeverityReport, 44)
        Me.mnuProblemsBySeverityReport.Index = 9
        Me.mnuProblemsBySeverityReport.OwnerDraw = True
        Me.mnuProblemsBySeverityReport.Text = "Potential Problems by Severity..."
        '
        'mnuProblemsByTypeReport
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuProblemsByTypeReport, 44)
        Me.mnuProblemsByTypeReport.Index = 10
        Me.mnuProblemsByTypeReport.OwnerDraw = True
        Me.mnuProblemsByTypeReport.Text = "Potential Problems by Type..."
        '
        'MenuItem13
        '
        VsNetMenuProvider1.SetImageIndex(Me.MenuItem13, -1)
        Me.MenuItem13.Index = 11
        Me.MenuItem13.OwnerDraw = True
        Me.MenuItem13.Text = "-"
        '
        'mnuConversionNotesBySeverityReport
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuConversionNotesBySeverityReport, 3)
        Me.mnuConversionNotesBySeverityReport.Index = 12
        Me.mnuConversionNotesBySeverityReport.OwnerDraw = True
        Me.mnuConversionNotesBySeverityReport.Text = "Conversion Notes in List by Severity..."
        '
        'mnuConversionNotesByTypeReport
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuConversionNotesByTypeReport, 3)
        Me.mnuConversionNotesByTypeReport.Index = 13
        Me.mnuConversionNotesByTypeReport.OwnerDraw = True
        Me.mnuConversionNotesByTypeReport.Text = "Conversion Notes in List by Type..."
        '
        'mnuConversionNotesByProject
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuConversionNotesByProject, 3)
        Me.mnuConversionNotesByProject.Index = 14
        Me.mnuConversionNotesByProject.OwnerDraw = True
        Me.mnuConversionNotesByProject.Text = "Conversion Notes in List by Project..."
        '
        'MenuItem4
        '
        VsNetMenuProvider1.SetImageIndex(Me.MenuItem4, -1)
        Me.MenuItem4.Index = 15
        Me.MenuItem4.OwnerDraw = True
        Me.MenuItem4.Text = "-"
        '
        'mnuErrorsByProjectReport
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuErrorsByProjectReport, 0)
        Me.mnuErrorsByProjectReport.Index = 16
        Me.mnuErrorsByProjectReport.OwnerDraw = True
        Me.mnuErrorsByProjectReport.Text = "C# Compiler Errors by Project..."
        '
        'mnuErrorsBySeverityReport
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuErrorsBySeverityReport, 0)
        Me.mnuErrorsBySeverityReport.Index = 17
        Me.mnuErrorsBySeverityReport.OwnerDraw = True
        Me.mnuErrorsBySeverityReport.Text = "C# Compiler Errors by Severity..."
        '
        'mnuErrorsByErrorCodeReport
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuErrorsByErrorCodeReport, 0)
        Me.mnuErrorsByErrorCodeReport.Index = 18
        Me.mnuErrorsByErrorCodeReport.OwnerDraw = True
        Me.mnuErrorsByErrorCodeReport.Text = "C# Compiler Errors by Error Code..."
        '
        'MenuItem1
        '
        VsNetMenuProvider1.SetImageIndex(Me.MenuItem1, -1)
        Me.MenuItem1.Index = -1
        Me.MenuItem1.OwnerDraw = True
        Me.MenuItem1.Text = "stuff"
        '
        'MenuItem2
        '
        VsNetMenuProvider1.SetImageIndex(Me.MenuItem2, -1)
        Me.MenuItem2.Index = -1
        Me.MenuItem2.OwnerDraw = True
        Me.MenuItem2.Text = "test"
        '
        'mnuContext
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuContext, -1)
        Me.mnuContext.Index = 5
        Me.mnuContext.OwnerDraw = True
        Me.mnuContext.Text = "ContextMenu"
        Me.mnuContext.Visible = False
        '
        'mnuProjectDetails
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuProjectDetails, 30)
        Me.mnuProjectDetails.Index = 0
        Me.mnuProjectDetails.OwnerDraw = True
        Me.mnuProjectDetails.Text = "Project Details..."
        '
        'MenuItem19
        '
        VsNetMenuProvider1.SetImageIndex(Me.MenuItem19, -1)
        Me.MenuItem19.Index = 1
        Me.MenuItem19.OwnerDraw = True
        Me.MenuItem19.Text = "-"
        '
        'mnuOpenConvertedCSharpProject
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuOpenConvertedCSharpProject, 15)
        Me.mnuOpenConvertedCSharpProject.Index = 2
        Me.mnuOpenConvertedCSharpProject.OwnerDraw = True
        Me.mnuOpenConvertedCSharpProject.Text = "Open Converted C# Project..."
        '
        'mnuOpenOriginalVBProject
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuOpenOriginalVBProject, 15)
        Me.mnuOpenOriginalVBProject.Index = 3
        Me.mnuOpenOriginalVBProject.OwnerDraw = True
        Me.mnuOpenOriginalVBProject.Text = "Open Original VB.Net Project..."
        '
        'MenuItem20
        '
        VsNetMenuProvider1.SetImageIndex(Me.MenuItem20, -1)
        Me.MenuItem20.Index = 4
        Me.MenuItem20.OwnerDraw = True
        Me.MenuItem20.Text = "-"
        '
        'mnuAdd_Project
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuAdd_Project, 8)
        Me.mnuAdd_Project.Index = 5
        Me.mnuAdd_Project.OwnerDraw = True
        Me.mnuAdd_Project.Text = "Add Project..."
        '
        'mnuAddProjectsInFolderAndItsSubfolders
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuAddProjectsInFolderAndItsSubfolders, 2)
        Me.mnuAddProjectsInFolderAndItsSubfolders.Index = 6
        Me.mnuAddProjectsInFolderAndItsSubfolders.OwnerDraw = True
        Me.mnuAddProjectsInFolderAndItsSubfolders.Text = "Add Projects from Folder and its Subfolders..."
        '
        'mnuAddProjectsFromASolution
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuAddProjectsFromASolution, 2)
        Me.mnuAddProjectsFromASolution.Index = 7
        Me.mnuAddProjectsFromASolution.OwnerDraw = True
        Me.mnuAddProjectsFromASolution.Text = "Add Projects from Solution..."
        '
        'mnuRemoveSelected_Projects
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuRemoveSelected_Projects, 41)
        Me.mnuRemoveSelected_Projects.Index = 8
        Me.mnuRemoveSelected_Projects.OwnerDraw = True
        Me.mnuRemoveSelected_Projects.Text = "Remove Selected Projects..."
        '
        'MenuItem8
        '
        VsNetMenuProvider1.SetImageIndex(Me.MenuItem8, -1)
        Me.MenuItem8.Index = 9
        Me.MenuItem8.OwnerDraw = True
        Me.MenuItem8.Text = "-"
        '
        'mnuConvertedSelectedProjects
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuConvertedSelectedProjects, 0)
        Me.mnuConvertedSelectedProjects.Index = 10
        Me.mnuConvertedSelectedProjects.OwnerDraw = True
        Me.mnuConvertedSelectedProjects.Text = "Convert Selected Projects..."
        '
        'mnuCheckSelected_Projects
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuCheckSelected_Projects, 42)
        Me.mnuCheckSelected_Projects.Index = -1
        Me.mnuCheckSelected_Projects.OwnerDraw = True
        Me.mnuCheckSelected_Projects.Text = "Check Selected Projects..."
        '
        'MenuItem5
        '
        VsNetMenuProvider1.SetImageIndex(Me.MenuItem5, -1)
        Me.MenuItem5.Index = 2
        Me.MenuItem5.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuRebuildSolutions, Me.mnuRebuidVBProjects})
        Me.MenuItem5.OwnerDraw = True
        Me.MenuItem5.Text = "Tools"
        '
        'mnuRebuildSolutions
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuRebuildSolutions, 0)
        Me.mnuRebuildSolutions.Index = 0
        Me.mnuRebuildSolutions.OwnerDraw = True
        Me.mnuRebuildSolutions.Text = "Rebuild All Solutions in a Folder and it's Subfolders"
        '
        'mnuRebuidVBProjects
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuRebuidVBProjects, 0)
        Me.mnuRebuidVBProjects.Index = 1
        Me.mnuRebuidVBProjects.OwnerDraw = True
        Me.mnuRebuidVBProjects.Text = "Rebuild All VB.Net Projects in a Folder and it's Subfolders"
        '
        'MenuItem6
        '
        VsNetMenuProvider1.SetImageIndex(Me.MenuItem6, -1)
        Me.MenuItem6.Index = 4
        Me.MenuItem6.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuIntroduction, Me.mnuProgramFeatures, Me.mnuFaq, Me.mnuReasonsToConvert, Me.MenuItem14, Me.MenuItem22, Me.mnuBuyProgram, Me.mnuUnlockProgram})
        Me.MenuItem6.OwnerDraw = True
        Me.MenuItem6.Text = "Help"
        '
        'mnuIntroduction
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuIntroduction, 46)
        Me.mnuIntroduction.Index = 0
        Me.mnuIntroduction.OwnerDraw = True
        Me.mnuIntroduction.Text = "Introduction..."
        '
        'mnuProgramFeatures
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuProgramFeatures, 46)
        Me.mnuProgramFeatures.Index = 1
        Me.mnuProgramFeatures.OwnerDraw = True
        Me.mnuProgramFeatures.Text = "Program Features..."
        '
        'mnuFaq
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuFaq, 46)
        Me.mnuFaq.Index = 2
        Me.mnuFaq.OwnerDraw = True
        Me.mnuFaq.Text = "Frequently Asked Questions..."
        '
        'mnuReasonsToConvert
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuReasonsToConvert, 46)
        Me.mnuReasonsToConvert.Index = 3
        Me.mnuReasonsToConvert.OwnerDraw = True
        Me.mnuReasonsToConvert.Text = "Reasons To Convert..."
        '
        'MenuItem14
        '
        VsNetMenuProvider1.SetImageIndex(Me.MenuItem14, 45)
        Me.MenuItem14.Index = 4
        Me.MenuItem14.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuConvertProject, Me.mnuConvertMultiple, Me.mnuConvertScript, Me.mnuUseCommandLineInterface})
        Me.MenuItem14.OwnerDraw = True
        Me.MenuItem14.Text = "Tutorials"
        '
        'mnuConvertProject
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuConvertProject, 45)
        Me.mnuConvertProject.Index = 0
        Me.mnuConvertProject.OwnerDraw = True
        Me.mnuConvertProject.Text = "How to Convert a VB.Net Project to C#..."
        '
        'mnuConvertMultiple
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuConvertMultiple, 45)
        Me.mnuConvertMultiple.Index = 1
        Me.mnuConvertMultiple.OwnerDraw = True
        Me.mnuConvertMultiple.Text = "How to Convert Multiple Projects to C#..."
        '
        'mnuConvertScript
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuConvertScript, 45)
        Me.mnuConvertScript.Index = 2
        Me.mnuConvertScript.OwnerDraw = True
        Me.mnuConvertScript.Text = "How to Convert a VB.Net Script to C#..."
        '
        'mnuUseCommandLineInterface
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuUseCommandLineInterface, 45)
        Me.mnuUseCommandLineInterface.Index = 3
        Me.mnuUseCommandLineInterface.OwnerDraw = True
        Me.mnuUseCommandLineInterface.Text = "How to Use the Command Line Interface..."
        '
        'MenuItem22
        '
        VsNetMenuProvider1.SetImageIndex(Me.MenuItem22, -1)
        Me.MenuItem22.Index = 5
        Me.MenuItem22.OwnerDraw = True
        Me.MenuItem22.Text = "-"
        '
        'mnuBuyProgram
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuBuyProgram, 19)
        Me.mnuBuyProgram.Index = 6
        Me.mnuBuyProgram.OwnerDraw = True
        Me.mnuBuyProgram.Text = "Buy Program..."
        '
        'mnuUnlockProgram
        '
        VsNetMenuProvider1.SetImageIndex(Me.mnuUnlockProgram, 47)
        Me.mnuUnlockProgram.Index = 7
        Me.mnuUnlockProgram.OwnerDraw = True
        Me.mnuUnlockProgram.Text = "Unlock Program..."
        '
        'TaskPane2
        '
        Me.TaskPane2.AutoScroll = True
        Me.TaskPane2.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.TaskPane2.Controls.Add(Me.TaskFrame1)
        Me.TaskPane2.Controls.Add(Me.TaskFrame2)
        Me.TaskPane2.CornerStyle = VbPowerPack.TaskFrameCornerStyle.Round
        Me.TaskPane2.Dock = System.Windows.Forms.DockStyle.Left
        Me.TaskPane2.Location = New System.Drawing.Point(0, 42)
        Me.TaskPane2.Name = "TaskPane2"
        Me.TaskPane2.Size = New System.Drawing.Size(154, 446)
        Me.TaskPane2.TabIndex = 91
        '
        'TaskFrame1
        '
        Me.TaskFrame1.AllowDrop = True
        Me.TaskFrame1.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.TaskFrame1.CaptionBlend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Horizontal, System.Drawing.SystemColors.Window, System.Drawing.Color.FromArgb(CType(CType(152, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(255, Byte), Integer)))
        Me.TaskFrame1.CaptionHighlightColor = System.Drawing.SystemColors.ActiveCaption
        Me.TaskFrame1.Controls.Add(Me.Label1)
        Me.TaskFrame1.Controls.Add(Me.llAddProjectsInAFolder)
        Me.TaskFrame1.Controls.Add(Me.Label2)
        Me.TaskFrame1.Controls.Add(Me.Label11)
        Me.TaskFrame1.Controls.Add(Me.Label13)
        Me.TaskFrame1.Controls.Add(Me.Label14)
        Me.TaskFrame1.Controls.Add(Me.Label15)
        Me.TaskFrame1.Controls.Add(Me.llClearProjectList)
        Me.TaskFrame1.Controls.Add(Me.llRemoveSelectedProjects)
        Me.TaskFrame1.Controls.Add(Me.llAddProjectsInSolution)
        Me.TaskFrame1.Controls.Add(Me.llAddProjectsInFolderAndSubfolders)
        Me.TaskFrame1.Controls.Add(Me.llAddProject)
        Me.TaskFrame1.Image = CType(resources.GetObject("TaskFrame1.Image"), System.Drawing.Image)
        Me.TaskFrame1.Location = New System.Drawing.Point(12, 33)
        Me.TaskFrame1.Name = "TaskFrame1"
        Me.TaskFrame1.Size = New System.Drawing.Size(130, 220)
        Me.TaskFrame1.TabIndex = 1
        Me.TaskFrame1.Text = "Project List"
        '
        'Label1
        '
        Me.Label1.ImageIndex = 2
        Me.Label1.ImageList = Me.ilMain
        Me.Label1.Location = New System.Drawing.Point(8, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(16, 16)
        Me.Label1.TabIndex = 13
        '
        'llAddProjectsInAFolder
        '
        Me.llAddProjectsInAFolder.Location = New System.Drawing.Point(32, 30)
        Me.llAddProjectsInAFolder.Name = "llAddProjectsInAFolder"
        Me.llAddProjectsInAFolder.Size = New System.Drawing.Size(96, 32)
        Me.llAddProjectsInAFolder.TabIndex = 12
        Me.llAddProjectsInAFolder.TabStop = True
        Me.llAddProjectsInAFolder.Text = "Add Projects in a Folder..."
        '
        'Label2
        '
        Me.Label2.ImageIndex = 37
        Me.Label2.ImageList = Me.ilMain
        Me.Label2.Location = New System.Drawing.Point(8, 188)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(16, 16)
        Me.Label2.TabIndex = 11
        '
        'Label11
        '
        Me.Label11.ImageIndex = 37
        Me.Label11.ImageList = Me.ilMain
        Me.Label11.Location = New System.Drawing.Point(8, 153)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(16, 16)
        Me.Label11.TabIndex = 10
        '
        'Label13
        '
        Me.Label13.ImageIndex = 2
        Me.Label13.ImageList = Me.ilMain
        Me.Label13.Location = New System.Drawing.Point(8, 116)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(16, 16)
        Me.Label13.TabIndex = 8
        '
        'Label14
        '
        Me.Label14.ImageIndex = 2
        Me.Label14.ImageList = Me.ilMain
        Me.Label14.Location = New System.Drawing.Point(8, 72)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(16, 16)
        Me.Label14.TabIndex = 7
        '
        'Label15
        '
        Me.Label15.ImageIndex = 8
        Me.Label15.ImageList = Me.ilMain
        Me.Label15.Location = New System.Drawing.Point(8, 8)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(16, 16)
        Me.Label15.TabIndex = 6
        '
        'llClearProjectList
        '
        Me.llClearProjectList.Location = New System.Drawing.Point(32, 188)
        Me.llClearProjectList.Name = "llClearProjectList"
        Me.llClearProjectList.Size = New System.Drawing.Size(112, 18)
        Me.llClearProjectList.TabIndex = 5
        Me.llClearProjectList.TabStop = True
        Me.llClearProjectList.Text = "Clear Project List..."
        '
        'llRemoveSelectedProjects
        '
        Me.llRemoveSelectedProjects.Location = New System.Drawing.Point(32, 152)
        Me.llRemoveSelectedProjects.Name = "llRemoveSelectedProjects"
        Me.llRemoveSelectedProjects.Size = New System.Drawing.Size(96, 30)
        Me.llRemoveSelectedProjects.TabIndex = 4
        Me.llRemoveSelectedProjects.TabStop = True
        Me.llRemoveSelectedProjects.Text = "Remove Selected Projects..."
        '
        'llAddProjectsInSolution
        '
        Me.llAddProjectsInSolution.Location = New System.Drawing.Point(32, 114)
        Me.llAddProjectsInSolution.Name = "llAddProjectsInSolution"
        Me.llAddProjectsInSolution.Size = New System.Drawing.Size(104, 32)
        Me.llAddProjectsInSolution.TabIndex = 2
        Me.llAddProjectsInSolution.TabStop = True
        Me.llAddProjectsInSolution.Text = "Add Projects in a Solution..."
        '
        'llAddProjectsInFolderAndSubfolders
        '
        Me.llAddProjectsInFolderAndSubfolders.Location = New System.Drawing.Point(32, 68)
        Me.llAddProjectsInFolderAndSubfolders.Name = "llAddProjectsInFolderAndSubfolders"
        Me.llAddProjectsInFolderAndSubfolders.Size = New System.Drawing.Size(96, 40)
        Me.llAddProjectsInFolderAndSubfolders.TabIndex = 1
        Me.llAddProjectsInFolderAndSubfolders.TabStop = True
        Me.llAddProjectsInFolderAndSubfolders.Text = "Add Projects in a Folder and its Subfolders..."
        '
        'llAddProject
        '
        Me.llAddProject.Location = New System.Drawing.Point(32, 8)
        Me.llAddProject.Name = "llAddProject"
        Me.llAddProject.Size = New System.Drawing.Size(80, 16)
        Me.llAddProject.TabIndex = 0
        Me.llAddProject.TabStop = True
        Me.llAddProject.Text = "Add Project..."
        '
        'TaskFrame2
        '
        Me.TaskFrame2.AllowDrop = True
        Me.TaskFrame2.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.TaskFrame2.CaptionBlend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Horizontal, System.Drawing.SystemColors.Window, System.Drawing.Color.FromArgb(CType(CType(152, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(255, Byte), Integer)))
        Me.TaskFrame2.CaptionHighlightColor = System.Drawing.SystemColors.ActiveCaption
        Me.TaskFrame2.Controls.Add(Me.Label16)
        Me.TaskFrame2.Controls.Add(Me.llConvertSelectedProjects)
        Me.TaskFrame2.Controls.Add(Me.lLConvertAllProjects)
        Me.TaskFrame2.Controls.Add(Me.Label17)
        Me.TaskFrame2.Image = CType(resources.GetObject("TaskFrame2.Image"), System.Drawing.Image)
        Me.TaskFrame2.Location = New System.Drawing.Point(12, 286)
        Me.TaskFrame2.Name = "TaskFrame2"
        Me.TaskFrame2.Size = New System.Drawing.Size(130, 80)
        Me.TaskFrame2.TabIndex = 3
        Me.TaskFrame2.Text = "Convert"
        '
        'Label16
        '
        Me.Label16.ImageIndex = 0
        Me.Label16.ImageList = Me.ilMain
        Me.Label16.Location = New System.Drawing.Point(8, 32)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(16, 16)
        Me.Label16.TabIndex = 16
        '
        'llConvertSelectedProjects
        '
        Me.llConvertSelectedProjects.Location = New System.Drawing.Point(32, 32)
        Me.llConvertSelectedProjects.Name = "llConvertSelectedProjects"
        Me.llConvertSelectedProjects.Size = New System.Drawing.Size(104, 32)
        Me.llConvertSelectedProjects.TabIndex = 13
        Me.llConvertSelectedProjects.TabStop = True
        Me.llConvertSelectedProjects.Text = "Convert Selected Projects..."
        '
        'lLConvertAllProjects
        '
        Me.lLConvertAllProjects.Location = New System.Drawing.Point(32, 8)
        Me.lLConvertAllProjects.Name = "lLConvertAllProjects"
        Me.lLConvertAllProjects.Size = New System.Drawing.Size(120, 16)
        Me.lLConvertAllProjects.TabIndex = 12
        Me.lLConvertAllProjects.TabStop = True
        Me.lLConvertAllProjects.Text = "Convert All Projects..."
        '
        'Label17
        '
        Me.Label17.ImageIndex = 0
        Me.Label17.ImageList = Me.ilMain
        Me.Label17.Location = New System.Drawing.Point(8, 8)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(16, 16)
        Me.Label17.TabIndex = 11
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(154, 42)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(8, 446)
        Me.Splitter1.TabIndex = 92
        Me.Splitter1.TabStop = False
        '
        'lvProjects
        '
        Me.lvProjects.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvProjects.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chStatus, Me.chFileName, Me.chLines, Me.chCsLines, Me.chProblems, Me.chNotes, Me.chCsLinesInError, Me.chPctAccurate})
        Me.lvProjects.ContextMenu = Me.ContextMenu1
        Me.lvProjects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvProjects.EvenColor = System.Drawing.Color.Lavender
        Me.lvProjects.FullRowSelect = True
        Me.lvProjects.GridLines = True
        Me.lvProjects.HideSelection = False
        Me.lvProjects.Location = New System.Drawing.Point(162, 42)
        Me.lvProjects.Name = "lvProjects"
        Me.lvProjects.OddColor = System.Drawing.Color.White
        Me.lvProjects.Size = New System.Drawing.Size(610, 446)
        Me.lvProjects.SmallImageList = Me.ilLinks
        Me.lvProjects.TabIndex = 93
        Me.lvProjects.Tag = "Tag=Id;Columns=ProjectStatus,ProjectNameWithoutDirectory,VB Lines,C# Lines,Proble" & _
            "ms,Notes,LinesInError,PctAccurate"
        Me.lvProjects.View = System.Windows.Forms.View.Details
        '
        'chStatus
        '
        Me.chStatus.Text = "Status"
        Me.chStatus.Width = 129
        '
        'chFileName
        '
        Me.chFileName.Text = "VB.Net Project"
        Me.chFileName.Width = 132
        '
        'chLines
        '
        Me.chLines.Text = "VB Lines"
        Me.chLines.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chLines.Width = 54
        '
        'chCsLines
        '
        Me.chCsLines.Text = "C# Lines"
        Me.chCsLines.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chCsLines.Width = 55
        '
        'chProblems
        '
        Me.chProblems.Text = "Problems"
        Me.chProblems.Width = 56
        '
        'chNotes
        '
        Me.chNotes.Text = "Notes"
        Me.chNotes.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chNotes.Width = 40
        '
        'chCsLinesInError
        '
        Me.chCsLinesInError.Text = "C# Lines in Error"
        Me.chCsLinesInError.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chCsLinesInError.Width = 91
        '
        'chPctAccurate
        '
        Me.chPctAccurate.Text = "Pct Accurate"
        Me.chPctAccurate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chPctAccurate.Width = 74
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuProjectDetails, Me.MenuItem19, Me.mnuOpenConvertedCSharpProject, Me.mnuOpenOriginalVBProject, Me.MenuItem20, Me.mnuAdd_Project, Me.mnuAddProjectsInFolderAndItsSubfolders, Me.mnuAddProjectsFromASolution, Me.mnuRemoveSelected_Projects, Me.MenuItem8, Me.mnuConvertedSelectedProjects})
        '
        'ofdSolution
        '
        Me.ofdSolution.DefaultExt = "sln"
        Me.ofdSolution.Filter = "Solution Files|*.sln"
        '
        'ofdProject
        '
        Me.ofdProject.DefaultExt = "vbproj"
        Me.ofdProject.Filter = "VB.Net Project Files|*.vbproj"
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuProject, Me.MenuItem5, Me.mnuReports, Me.MenuItem6, Me.mnuContext})
        '
        'frmMultipleProjects
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(772, 510)
        Me.Controls.Add(Me.lvProjects)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.TaskPane2)
        Me.Controls.Add(Me.sbMain)
        Me.Controls.Add(Me.ToolBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmMultipleProjects"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Convert Multiple Projects"
        CType(Me.sbpNbrProjects, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpPathName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TaskPane2.ResumeLayout(False)
        Me.TaskFrame1.ResumeLayout(False)
        Me.TaskFrame2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
