' Shows the details of one problem record in a dialog and offers printing for that problem or for
' project-wide problem reports. The two-argument constructor stores a project id and a problem id,
' the Load handler reads the problem through ProblemTable and fills the labels, and the print
' buttons and menu items pass those ids on to shared print routines. Project-wide reports get a
' VBProjectFile that is built from the stored project id at the moment of the request.
Imports vbtocsdll

Partial Public Class frmProblem
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Set only by the two-argument constructor; the parameterless constructor leaves both ids at
    ''' 0.
    ''' </summary>
    Dim m_ProblemId As Integer
    Dim m_ProjectId As Integer

    Public Sub New(ByVal projectId As Integer, ByVal problemId As Integer)
        ' Chains to the designer constructor so the controls exist before the ids are stored for
        ' the Load handler to use.
        Me.New()
        m_ProjectId = projectId
        m_ProblemId = problemId
    End Sub

    Private Function Project() As VBProjectFile
        ' Builds a new VBProjectFile on every call instead of caching one, so each report works
        ' from an object created when its menu item is clicked.
        Return New VBProjectFile(m_ProjectId)
    End Function

    Private Sub frmProblem_Load(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles MyBase.Load
        ' The problem is looked up again whenever the form loads, using the id given to the
        ' constructor.
        Dim prob As ProblemTable
        prob = New ProblemTable(m_ProblemId)
        lblDescription.Text = prob.LongDescription
        lblFile.Text = prob.File().Name
        lblLineNbr.Text = CStr(prob.LineNumber)
        ' A line number of 0 is shown as an empty label instead of the text "0".
        If lblLineNbr.Text = "0" Then lblLineNbr.Text = ""
        ' Any exception while reading or trimming the source line leaves the label empty; for
        ' example, a Nothing line makes Trim throw, and the catch handles that.
        Try
            lblLineText.Text = prob.Line.Trim()
        Catch
            lblLineText.Text = ""
        End Try
        lblProblem.Text = prob.ProblemType().ShortDescription
        lblSeverity.Text = prob.ProblemSeverity().Description
        lblSeverityIcon.ImageIndex = prob.ProblemSeverity().ImageIndex
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Private Sub PrintReport()
        ' Prints only the single problem this form shows, not the rest of the project.
        PrintProblem(m_ProblemId)
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        PrintReport()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub mnuPrintProblem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintProblem.Click
        PrintReport()
    End Sub

    Private Sub mnuPrintAllProblemsBySeverityReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintAllProblemsBySeverityReport.Click
        PrintProblemsBySeverity(Project(), 0)
    End Sub

    Private Sub mnuPrintAllProblemsByFileReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintAllProblemsByFileReport.Click
        PrintProblemsByFile(Project())
    End Sub

    Private Sub mnuPrintAllProblemsByTypeReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintAllProblemsByTypeReport.Click
        PrintProblemsByType(Project(), 0)
    End Sub

    Private Sub mnuIntroduction_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' Each help menu handler passes its own HelpTopic value to ShowHelp.
        ShowHelp(HelpTopic.Introduction)
    End Sub

    Private Sub mnuProgramFeatures_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ShowHelp(HelpTopic.Features)
    End Sub

    Private Sub mnuFaq_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ShowHelp(HelpTopic.Faq)
    End Sub

    Private Sub mnuReasonsToConvert_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ShowHelp(HelpTopic.TopTen)
    End Sub

    Private Sub mnuConvertProject_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ShowHelp(HelpTopic.ConvertProject)
    End Sub

    Private Sub mnuConvertMultiple_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ShowHelp(HelpTopic.ConvertMultipleProjects)
    End Sub

    Private Sub mnuConvertScript_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ShowHelp(HelpTopic.ConvertScript)
    End Sub

    Private Sub mnuBuyProgram_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' The buy and unlock items call their routines directly, with no help topic involved.
        BuyProgram()
    End Sub

    Private Sub mnuUnlockProgram_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        UnlockProgram()
    End Sub

    Private Sub mnuUseCommandLineInterface_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ShowHelp(HelpTopic.UseCommandLine)
    End Sub



End Class
