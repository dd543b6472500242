' Defines a Windows Forms window. Its constructor builds the controls through InitializeComponent,
' and its Dispose override frees the designer's component container before handing off to the base
' Form. The controls it keeps are a toolbar, two image lists, a task pane with frames and labels,
' a splitter, a report list view, four column headers, menu items and a context menu. They are
' Friend WithEvents fields, so event handlers in the class can attach to them with Handles
' clauses. Four private fields, an Integer id, a name and two Integer counts, start at their type
' defaults.
Partial Public Class frmMultipleProjects
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' InitializeComponent must run first, because every WithEvents control field is Nothing until
    ''' it does. Any setup that touches a control belongs after this call.
    ''' </summary>
    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True for an explicit Dispose call and False when the finalizer calls it.
        ' Managed components are released only in the first case, because during finalization they
        ' may already have been finalized themselves.
        If disposing Then
            ' components stays Nothing when no designer component was placed in the container, so
            ' this check keeps Dispose from throwing a NullReferenceException.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' This call runs on both paths, after the container is freed, so the base Form's own
        ' cleanup is never skipped.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these controls are declared WithEvents, assigning a new instance to a field detaches
    ''' the Handles-clause handlers from the old object and attaches them to the new one. Handlers
    ''' follow the field, not the object.
    ''' </summary>
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents VsNetMenuProvider1 As vbWindowsUI.VSNetMenuProvider
    Friend WithEvents ilLinks As System.Windows.Forms.ImageList
    Friend WithEvents ilMain As System.Windows.Forms.ImageList
    Friend WithEvents TaskPane2 As VbPowerPack.TaskPane
    Friend WithEvents TaskFrame3 As VbPowerPack.TaskFrame
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TaskFrame4 As VbPowerPack.TaskFrame
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents lvProjects As ReportListView.ReportListView
    Friend WithEvents chFileName As System.Windows.Forms.ColumnHeader
    Friend WithEvents chLines As System.Windows.Forms.ColumnHeader
    Friend WithEvents chCsLines As System.Windows.Forms.ColumnHeader
    Friend WithEvents chCsLinesInError As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuAddProjectsInFolderAndItsSubfolders As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAddProjectsFromASolution As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRemoveSelected_Projects As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConvertedSelectedProjects As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCheckSelected_Projects As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProjectDetails As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpenConvertedCSharpProject As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpenOriginalVBProject As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents tbbConvertProjects As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbConvertSelectedProjects As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbProjectDetails As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbOpenCSharpProject As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbOpenVbProject As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuProjectListSummaryByProjectReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProjectListSummaryByStatusReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAllProjectsByLinesOfCodeReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAllProjectsInListByProblemsReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAllProjectsByNotesReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAllProjectsInListByErrorsReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAllProjectsInListByTimeReport As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConversionNotesBySeverityReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConversionNotesByTypeReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConversionNotesByProject As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProblemsByProjectReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProblemsBySeverityReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProblemsByTypeReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuErrorsByProjectReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuErrorsBySeverityReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuErrorsByErrorCodeReport As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuIntroduction As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProgramFeatures As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFaq As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReasonsToConvert As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConvertProject As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConvertMultiple As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConvertScript As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem22 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBuyProgram As System.Windows.Forms.MenuItem

#End Region
    ''' <summary>
    ''' The Integer fields start at 0 and m_Name starts at Nothing until assigned, so code that
    ''' reads them before setup sees those defaults rather than an error.
    ''' </summary>
    Private m_ProjectGroupId As Integer
    Private m_Name As String
    ''' <summary>
    ''' These counts are plain Integers. Under Visual Basic's default checked arithmetic,
    ''' incrementing past Integer.MaxValue throws OverflowException instead of wrapping.
    ''' </summary>
    Private m_SolutionsBuilt As Integer
    Private m_VBProjectsBuilt As Integer

End Class
