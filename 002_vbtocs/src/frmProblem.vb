' Shows the details of one recorded conversion problem and offers printed reports about it and its
' project. The second constructor stores a project id and a problem id. Load uses the problem id
' to read a ProblemTable record and copy its fields into labels. Print handlers use the problem id
' for a single-problem report and the project id for project-wide reports. The help and purchase
' menu handlers hand off to shared routines.
Partial Public Class frmProblem

    Private m_ProblemId As Integer
    Private m_ProjectId As Integer
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Calls the parameterless constructor first so the designer controls exist before the ids are
    ''' stored. Load and the print handlers read these ids later. If the parameterless constructor
    ''' is used alone, both ids stay 0.
    ''' </summary>
    Public Sub New(ByVal projectId As Integer, ByVal problemId As Integer)
        Me.New()
        m_ProjectId = projectId
        m_ProblemId = problemId
    End Sub
    ''' <summary>
    ''' Builds a new VBProjectFile from m_ProjectId on every call instead of caching one, so each
    ''' report request constructs its own object.
    ''' </summary>
    Private Function Project() As VBProjectFile
        Return New VBProjectFile(m_ProjectId)
    End Function

    Private Sub frmProblem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim problem As New ProblemTable(m_ProblemId)
        lblDescription.Text = problem.LongDescription
        lblFile.Text = problem.File.Name
        lblLineNbr.Text = CStr(problem.LineNumber)
        ' A stored line number of 0 is shown as a blank label. For example, 12 displays as "12",
        ' but 0 displays as "".
        If lblLineNbr.Text = "0" Then
            lblLineNbr.Text = ""
        End If
        ' Any exception while reading or trimming the line text leaves the label empty instead of
        ' aborting the load. This includes Trim on a Nothing line.
        Try
            lblLineText.Text = problem.Line.Trim
        Catch
            lblLineText.Text = ""
        End Try
        lblProblem.Text = problem.ProblemType.ShortDescription
        lblSeverity.Text = problem.ProblemSeverity.Description
        lblSeverityIcon.ImageIndex = problem.ProblemSeverity.ImageIndex
    End Sub
    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Close()
    End Sub
    ''' <summary>
    ''' The Print button and the Print Problem menu item both route through here, so they print the
    ''' same single problem.
    ''' </summary>
    Private Sub PrintReport()
        PrintProblem(m_ProblemId)
    End Sub
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        PrintReport()
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub mnuPrintProblem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintProblem.Click
        PrintReport()
    End Sub

    Private Sub mnuPrintAllProblemsBySeverityReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintAllProblemsBySeverityReport.Click
        ' Project-wide reports receive the project built from m_ProjectId rather than the problem
        ' id.
        PrintProblemsBySeverity(Project, 0)
    End Sub

    Private Sub mnuPrintAllProblemsByFileReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintAllProblemsByFileReport.Click
        PrintProblemsByFile(Project)
    End Sub

    Private Sub mnuPrintAllProblemsByTypeReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintAllProblemsByTypeReport.Click
        PrintProblemsByType(Project, 0)
    End Sub


    ''' <summary>
    ''' Each help item passes one HelpTopic value to ShowHelp.
    ''' </summary>
    Private Sub mnuIntroduction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowHelp(HelpTopic.Introduction)
    End Sub

    Private Sub mnuProgramFeatures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowHelp(HelpTopic.Features)
    End Sub

    Private Sub mnuFaq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowHelp(HelpTopic.Faq)
    End Sub

    Private Sub mnuReasonsToConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowHelp(HelpTopic.TopTen)
    End Sub

    Private Sub mnuConvertProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowHelp(HelpTopic.ConvertProject)
    End Sub

    Private Sub mnuConvertMultiple_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowHelp(HelpTopic.ConvertMultipleProjects)
    End Sub

    Private Sub mnuConvertScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowHelp(HelpTopic.ConvertScript)
    End Sub

    ''' <summary>
    ''' The buy and unlock items call their routines directly and use no help topic.
    ''' </summary>
    Private Sub mnuBuyProgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BuyProgram()
    End Sub

    Private Sub mnuUnlockProgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        UnlockProgram()
    End Sub

    Private Sub mnuUseCommandLineInterface_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowHelp(HelpTopic.UseCommandLine)
    End Sub
End Class
