' Declares part of the form that lists several projects for conversion: the controls it hosts, how
' it is built and torn down, and the few values it keeps per instance. The constructor builds the
' base form and then calls InitializeComponent, which assigns the WithEvents control fields; this
' partial class's other parts then work with those controls and the private fields at the end.
' Dispose releases the designer's component container before handing off to the base form. Option
' Strict Off permits late binding and implicit narrowing conversions anywhere in this file.
Option Strict Off
Option Explicit On 
Imports Microsoft.Win32
Imports ReportListView
Imports vbtocs.ProjectConversionData


Partial Public Class frmMultipleProjects
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code"
    ''' <summary>
    ''' MyBase.New must run first so the underlying Form exists before InitializeComponent creates
    ''' and parents the child controls. Until InitializeComponent returns, every WithEvents control
    ''' field is Nothing and any handler bound with Handles is not yet connected.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only when disposing is True, that is, when called
        ' through Dispose rather than during finalization. The Nothing check covers forms whose
        ' designer container was never created.
        If disposing AndAlso Not components Is Nothing Then
            components.Dispose()
        End If
        ' Runs whether or not disposing is True, so the base Form always releases its own window
        ' handle and child controls.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Declaring these fields WithEvents means that assigning a control to one attaches every
    ''' method in the class with a matching Handles clause, and assigning Nothing detaches them.
    ''' Friend scope makes them reachable from elsewhere in the assembly.
    ''' </summary>
    Friend WithEvents mnuCheckSelected_Projects As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProjectDetails As System.Windows.Forms.MenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents mnuOpenConvertedCSharpProject As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUseCommandLineInterface As System.Windows.Forms.MenuItem
    Friend WithEvents mnuIntroduction As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProgramFeatures As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFaq As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReasonsToConvert As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents mnuConvertScript As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConvertProject As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUnlockProgram As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConversionNotesByTypeReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpenOriginalVBProject As System.Windows.Forms.MenuItem
    Friend WithEvents tbbConvertProjects As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbConvertSelectedProjects As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbProjectDetails As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbOpenCSharpProject As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuConversionNotesBySeverityReport As System.Windows.Forms.MenuItem
    Friend WithEvents tbbOpenVbProject As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuProjectListSummaryByProjectReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProjectListSummaryByStatusReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAllProjectsByLinesOfCodeReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAllProjectsInListByProblemsReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAllProjectsByNotesReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAllProjectsInListByErrorsReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAllProjectsInListByTimeReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConversionNotesByProject As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProblemsByProjectReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuErrorsByProjectReport As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuErrorsBySeverityReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuErrorsByErrorCodeReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConvertMultiple As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem22 As System.Windows.Forms.MenuItem
    Friend WithEvents sbpNbrProjects As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbpPathName As System.Windows.Forms.StatusBarPanel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents llAddProjectsInAFolder As System.Windows.Forms.LinkLabel
    Friend WithEvents mnuAddProjectsFromFolder As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRebuildSolutions As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRebuidVBProjects As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProblemsByTypeReport As System.Windows.Forms.MenuItem
    Friend WithEvents VsNetMenuProvider1 As vbWindowsUI.VSNetMenuProvider
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProblemsBySeverityReport As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBuyProgram As System.Windows.Forms.MenuItem
    Friend WithEvents ilLinks As System.Windows.Forms.ImageList
    Friend WithEvents ilMain As System.Windows.Forms.ImageList
    Friend WithEvents TaskPane2 As VbPowerPack.TaskPane
    Friend WithEvents TaskFrame3 As VbPowerPack.TaskFrame
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TaskFrame4 As VbPowerPack.TaskFrame
    Friend WithEvents mnuConvertedSelectedProjects As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' The main project list; the three ColumnHeader fields below (chFileName, chLines, chCsLines)
    ''' are its columns once InitializeComponent adds them.
    ''' </summary>
    Friend WithEvents lvProjects As ReportListView.ReportListView
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents chFileName As System.Windows.Forms.ColumnHeader
    Friend WithEvents chLines As System.Windows.Forms.ColumnHeader
    Friend WithEvents chCsLines As System.Windows.Forms.ColumnHeader
    ''' <summary>
    ''' Splitter1 lets the user resize the docked area beside which it sits at run time.
    ''' </summary>
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents Label13 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
#End Region


    ''' <summary>
    ''' Plain per-instance state, visible to every part of this partial class. It stays 0 and
    ''' Nothing until something assigns it.
    ''' </summary>
    Private m_ProjectGroupId As Integer
    Private m_Name As String

    ''' <summary>
    ''' Both start at zero for each new form instance, so any totals held here belong to one form
    ''' and are not shared between forms.
    ''' </summary>
    Private m_SolutionsBuilt As Integer
    Private m_VBProjectsBuilt As Integer
End Class
