' Shows the details of one conversion note and lets the user print it or reports for its project.
' The constructor that takes a project id and a note id stores both. On Load, the note id is used
' to read the note record, and the labels are filled from the note, its file, its note type and
' that type's severity. Printing this note uses the note id. The project-wide reports by severity,
' file or type build a project object from the project id on each request. The remaining handlers
' close the form or call shared help, purchase and unlock routines.
Partial Public Class frmNote
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

	Dim m_NoteId As Integer
	Dim m_ProjectId As Integer
	
	''' <summary>
	''' Chains to Me.New so the designer controls exist before the ids are stored. Load and the
	''' print handlers read these two fields, so after the parameterless constructor alone both stay
	''' 0.
	''' </summary>
	Public Sub New(ByVal projectId As Integer, ByVal noteId As Integer)
		Me.New()
		m_NoteId = noteId
		m_ProjectId = projectId
	End Sub
	
	Private Sub frmNote_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' The nested With blocks walk from the note to its type and then to the type's severity.
		' Line numbers go through CStr, so the checks after this block compare text.
		With New vbtocsdll.ConversionNoteTable(m_NoteId)
			lblCsAfterLine.Text = .AfterLineText
			lblCsLineNbr.Text = CStr(.LineNbr)
			lblFile.Text = .File().NameWithoutDirectory
			lblVbLine.Text = .VBLineText
			lblVbLineNbr.Text = CStr(.VBLineNbr)
			With .ConversionNoteType()
				lblNoteType.Text = .ShortDescription
				lblDescription.Text = .LongDescription
				With .ConversionNoteSeverity()
					lblSeverity.Text = .Description
					lblSeverityIcon.ImageIndex = .ImageIndex
				End With
			End With
		End With
		
		' A line number of 0 shows as a blank label. For example, a VBLineNbr of 0 becomes ""
		' instead of "0". The C# line number is handled the same way.
		If lblVbLineNbr.Text = "0" Then
			lblVbLineNbr.Text = ""
		End If
		If lblCsLineNbr.Text = "0" Then
			lblCsLineNbr.Text = ""
		End If
	End Sub
	
	''' <summary>
	''' Builds a new project object from m_ProjectId on every call rather than caching one. Each
	''' report therefore gets a fresh object.
	''' </summary>
	Private Function Project() As vbtocsdll.VBProjectFile
		Return New vbtocsdll.VBProjectFile(m_ProjectId)
	End Function
	
#Region " Menu Events "
	
	Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
		Me.Close()
	End Sub
#End Region

#Region " Util"
	
	Private Sub PrintReport()
		ModPrintReports.PrintConversionNote(m_NoteId)
	End Sub
#End Region
	
#Region " Buttons "
	
	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		Me.Close()
	End Sub
	
	Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
		PrintReport()
	End Sub

#End Region

#Region " Print "
	
    ''' <summary>
    ''' Does the same as the Print button, which reaches the same routine through PrintReport.
    ''' </summary>
    Private Sub mnuPrintThisNote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintThisNote.Click
        ModPrintReports.PrintConversionNote(m_NoteId)
    End Sub
    Private Sub mnuPrintNotesBySeverity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintNotesBySeverity.Click
        ' The project report handlers pass Project() and, where needed, a literal 0 straight to
        ' the shared report module.
        ModPrintReports.PrintNotesBySeverity(Project(), 0)
    End Sub
    Private Sub mnuPrintNotesByFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintNotesByFile.Click
        ModPrintReports.PrintNotesByFile(Project())
    End Sub
    Private Sub mnuPrintNotesByType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintNotesByType.Click
        ModPrintReports.PrintNotesByType(Project(), 0)
    End Sub
#End Region 'Print

    ''' <summary>
    ''' Each help item passes one HelpTopic value to the shared ShowHelp routine. No state from this
    ''' form is used.
    ''' </summary>
    Private Sub mnuIntroduction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        modVbtocs.ShowHelp(HelpTopic.Introduction)
    End Sub

    Private Sub mnuProgramFeatures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        modVbtocs.ShowHelp(HelpTopic.Features)
    End Sub

    Private Sub mnuFaq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        modVbtocs.ShowHelp(HelpTopic.Faq)
    End Sub

    Private Sub mnuReasonsToConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        modVbtocs.ShowHelp(HelpTopic.TopTen)
    End Sub
    Private Sub mnuConvertProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        modVbtocs.ShowHelp(HelpTopic.ConvertProject)
    End Sub

    Private Sub mnuConvertMultiple_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        modVbtocs.ShowHelp(HelpTopic.ConvertMultipleProjects)
    End Sub

    Private Sub mnuConvertScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        modVbtocs.ShowHelp(HelpTopic.ConvertScript)
    End Sub

    ''' <summary>
    ''' Purchase and unlock are handed to the shared module without any note or project id.
    ''' </summary>
    Private Sub mnuBuyProgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call modVbtocs.BuyProgram()
    End Sub

    Private Sub mnuUnlockProgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call modVbtocs.UnlockProgram()
    End Sub

    Private Sub mnuUseCommandLineInterface_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call modVbtocs.ShowHelp(HelpTopic.UseCommandLine)
    End Sub
End Class
