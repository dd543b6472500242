Partial Class frmMultipleProjects
	Inherits System.Windows.Forms.Form
	Friend WithEvents mnuUnlockProgram As System.Windows.Forms.MenuItem
	Friend WithEvents sbpNbrProjects As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbpPathName As System.Windows.Forms.StatusBarPanel
	Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents llAddProjectsInAFolder As System.Windows.Forms.LinkLabel
    Friend WithEvents mnuAddProjectsFromFolder As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUseCommandLineInterface As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRebuildSolutions As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRebuidVBProjects As System.Windows.Forms.MenuItem
    Friend WithEvents chProblems As System.Windows.Forms.ColumnHeader
    Friend WithEvents chNotes As System.Windows.Forms.ColumnHeader
    Friend WithEvents chPctAccurate As System.Windows.Forms.ColumnHeader
End Class
