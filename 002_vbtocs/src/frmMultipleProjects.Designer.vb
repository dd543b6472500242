Partial Class frmMultipleProjects
    Inherits System.Windows.Forms.Form

	Friend WithEvents chCsLinesInError As System.Windows.Forms.ColumnHeader
	Friend WithEvents llClearProjectList As System.Windows.Forms.LinkLabel
    Friend WithEvents llRemoveSelectedProjects As System.Windows.Forms.LinkLabel
    Friend WithEvents llAddProjectsInSolution As System.Windows.Forms.LinkLabel
    Friend WithEvents llAddProjectsInFolderAndSubfolders As System.Windows.Forms.LinkLabel
    Friend WithEvents llAddProject As System.Windows.Forms.LinkLabel
    Friend WithEvents llConvertSelectedProjects As System.Windows.Forms.LinkLabel
    Friend WithEvents lLConvertAllProjects As System.Windows.Forms.LinkLabel
	Friend WithEvents TaskFrame1 As VbPowerPack.TaskFrame
	Friend WithEvents TaskFrame2 As VbPowerPack.TaskFrame
	Friend WithEvents sbMain As System.Windows.Forms.StatusBar
	Friend WithEvents fbdProjects As System.Windows.Forms.FolderBrowserDialog
	Friend WithEvents ofdSolution As System.Windows.Forms.OpenFileDialog
	Friend WithEvents ofdProject As System.Windows.Forms.OpenFileDialog
	Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu

#Region "menus"
    Friend WithEvents mnuAddProject As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAddProjectsInFolder As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAddProjectsInSolution As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRemoveSelectedProjects As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClearList As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpenProjectList As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRenameProjectList As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAddProjectToList As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNewProjectList As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveProjectListAs As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeleteProjectList As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAddProjectsInFolderAndSubfolders As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAddProjectsFromSolution As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRemoveSelectedProjectsFromList As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConvertSelectedProjects As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConvertAllProjects As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpenProjectDetails As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpenCSharpProject As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpenVbProject As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSeperator1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSeperator2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSeperator3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSeperator4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProject As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReports As System.Windows.Forms.MenuItem
    Friend WithEvents chStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem20 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContext As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAdd_Project As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAddProjectsInFolderAndItsSubfolders As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAddProjectsFromASolution As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRemoveSelected_Projects As System.Windows.Forms.MenuItem
#End Region

End Class
