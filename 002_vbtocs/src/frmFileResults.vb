' Shows the conversion results for one source file in a window that switches between two views: a
' side-by-side code view, and a results browser for potential problems, conversion notes or
' compiler errors. On load, the form gives the browser the database connection and the project and
' file ids. It then shows the code view and stacks one clickable panel for each non-empty category
' below the side-by-side panel. Clicking a panel calls a Show method, which records the view in
' m_View, swaps the visible control and sets the browser's names and titles for that category.
' Print and detail commands then read m_View, the browser's BigTitle and its selected id to choose
' a report or dialog.
Option Strict Off
Option Explicit On
Imports HighlightPanel
Imports HighlightBox
Imports ResultsBrowser
Imports System.IO

#Region " TryItNow "
'This form displays the results for a file.
'1. The results are divided into 3 categories: Potential Problems (Fixable by VB.NET conversion), Conversion Notes (Interesting things the conversion program did) and Compiler Errors (which must be fixed manually).
'2. The summary section lists the categories and frequencies in each category.
'3. The user can view the VB.Net and converted C# file by clicking on the panel for the category the user is interested in.
#End Region

Public Class frmFileResults
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Names which content the form is showing; m_View holds it, and the print and open commands
    ''' branch on it. SideBySide is the first member, so its value is 0, and a fresh m_View starts
    ''' as SideBySide.
    ''' </summary>
    Enum InitialView
        SideBySide
        Problems
        Notes
        Errors
    End Enum

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Leaves File unset. The Load handler dereferences File and Project, so a form built this way
    ''' must have File assigned before it is shown.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Stores the file whose results are shown, then passes three controls to
    ''' modVbtocs.SetLanguageName. This happens after InitializeComponent, so the controls already
    ''' exist.
    ''' </summary>
    Public Sub New(ByVal sourceFile As VBFile)
        Me.New()
        Me.File = sourceFile
        modVbtocs.SetLanguageName(pnlCompilerErrors)
        modVbtocs.SetLanguageName(pnlSideBySide)
        modVbtocs.SetLanguageName(lblTargetLanguageLabel)
    End Sub

#End Region

    ''' <summary>
    ''' The file being shown; Project, the Load handler, the Show methods and the print methods all
    ''' read it.
    ''' </summary>
    Private m_File As VBFile
    ''' <summary>
    ''' The current view, set first by each Show method and read by PrintSelectedItem and
    ''' OpenSelectedItem.
    ''' </summary>
    Private m_View As InitialView

    Public Property File() As VBFile
        Get
            Return m_File
        End Get
        Set(ByVal Value As VBFile)
            m_File = Value
        End Set
    End Property

    ''' <summary>
    ''' Shortcut to the project that owns File; it throws if File is Nothing.
    ''' </summary>
    Private Function Project() As VBProjectFile
        Return File.Project
    End Function

    Private Sub pnlSideBySide_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlSideBySide.Click
        ShowSideBySide()
    End Sub

    Private Sub pnlProblems_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlProblems.Click
        ShowProblems()
    End Sub

    Private Sub pnlNotes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlNotes.Click
        ShowNotes()
    End Sub

    Private Sub pnlCompilerErrors_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlCompilerErrors.Click
        ShowCompilerErrors()
    End Sub

    ''' <summary>
    ''' Prints the report for the row selected in the browser, choosing the report type from m_View.
    ''' An id of 0 is treated as no selection, and nothing is printed. In the side-by-side view
    ''' nothing happens; the selected-item menus are also hidden there.
    ''' </summary>
    Private Sub PrintSelectedItem()
        Dim id As Integer = UcResultsBrowser1.SelectedId()
        If id = 0 Then Exit Sub
        Select Case m_View
            Case InitialView.SideBySide
                'Nothing to do.
            Case InitialView.Errors
                ModPrintReports.PrintCompilerError(id)
            Case InitialView.Notes
                ModPrintReports.PrintConversionNote(id)
            Case InitialView.Problems
                ModPrintReports.PrintProblem(id)
        End Select
    End Sub

    ''' <summary>
    ''' Switches to the code view and fills both text boxes. Each file is read in its own Try, so a
    ''' failure on one side still loads the other and puts an error line in the failed box.
    ''' </summary>
    Private Sub ShowSideBySide()
        m_View = InitialView.SideBySide
        ShowCodePanel()
        SetSelectedItemReportVisibility(False)
        Try
            txtVb.Text = ReadCodeFile(File.FileName)
        Catch ex As Exception
            txtVb.Text = "Error Reading " & File.FileName
            ModMain.HandleException(ex)
        End Try
        ' Starts empty so that, if building the target path throws, the message still has a value
        ' to show.
        Dim csFile As String = ""
        Try
            ' Target path is TargetDirectory and TargetFileName joined directly, with no separator
            ' added here.
            csFile = Project.TargetDirectory() + File.TargetFileName()
            txtCs.Text = ReadCodeFile(csFile)
        Catch ex As Exception
            txtCs.Text = "Error Reading " & csFile
            ModMain.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads a whole file and returns it with each line prefixed by its 1-based number and two
    ''' spaces. Read errors propagate to the caller, which is ShowSideBySide's catch.
    ''' </summary>
    Private Function ReadCodeFile(ByVal fileName As String) As String
        Dim sr As StreamReader = New StreamReader(fileName)
        Dim input As String = sr.ReadToEnd()
        sr.Close()
        ' The text is split on CR LF or bare LF line ends.
        Dim codeArray() As String = Split(input.Replace(vbCrLf, vbLf), vbLf)
        Dim result As System.Text.StringBuilder = New System.Text.StringBuilder
        ' Example: "a" CR LF "b" LF gives "1  a", "2  b". A file that ends with a line break gives
        ' one more, empty numbered line, because Split returns a trailing empty element.
        For inx As Integer = 0 To UBound(codeArray)
            result.Append((inx + 1).ToString + "  " + codeArray(inx) + vbNewLine)
        Next
        Return result.ToString
    End Function

    ''' <summary>
    ''' Shows the browser over the code panel and enables the graph/list toolbar buttons and the
    ''' View menu, which only apply to the browser.
    ''' </summary>
    Private Sub ShowResultsBrowser()
        UcResultsBrowser1.Visible = True
        pnlCode.Visible = False
        tbbGraphView.Enabled = True
        tbbListView.Enabled = True
        mnuViewGraph.Visible = True
        mnuViewList.Visible = True
        mnuView.Visible = True
    End Sub

    ''' <summary>
    ''' Inverse of ShowResultsBrowser: hides the browser and disables the graph/list controls.
    ''' </summary>
    Private Sub ShowCodePanel()
        UcResultsBrowser1.Visible = False
        pnlCode.Visible = True
        tbbGraphView.Enabled = False
        tbbListView.Enabled = False
        mnuViewGraph.Visible = False
        mnuViewList.Visible = False
        mnuView.Visible = False
    End Sub

    ''' <summary>
    ''' Switches to the potential-problems view. The browser gets one set of names for the large
    ''' chart (grouped by severity) and another for the small chart (grouped by type).
    ''' </summary>
    Private Sub ShowProblems()
        m_View = InitialView.Problems
        ShowResultsBrowser()
        SetSelectedItemReportVisibility(True)
        With UcResultsBrowser1
            .BigAllSpName = "ProblemsForAllSeveritiesForFile"
            .BigDetailSpName = "ProblemsForSeverityForFile"
            .BigSpName = "ProblemCountsBySeverityForFile"
            ' The ToolBar handler compares BigTitle against this exact text to pick the printable
            ' report, so both places must change together.
            .BigTitle = "Potential Problems by Severity"
            .BigXAxisName = "Severity"
            .BigYAxisName = "Problems"

            .Small1AllSpName = "ProblemsForAllTypesForFile"
            .Small1DetailSpName = "ProblemsForTypeForFile"
            .Small1SpName = "ProblemCountsByTypeForFile"
            .Small1Title = "Potential Problems by Type"
            .Small1XAxisName = "Type"
            .Small1YAxisName = "Problems"
            .ShowCategories = True
            .ListViewTitleLabel = lblPotentialProblemsTitle
            ' Title shows the count stored on File, not a count from the browser's own query.
            .ListViewTitleLabel.Text = "      Potential Problems (" + File.NbrProblems.ToString() + ")"
            ' Called last, so the browser redraws only after every name and title for the new
            ' category is in place.
            .UpdateGraphs()
        End With
    End Sub

    ''' <summary>
    ''' Same pattern as ShowProblems, for conversion notes, grouped by severity and by type.
    ''' </summary>
    Private Sub ShowNotes()
        m_View = InitialView.Notes
        ShowResultsBrowser()
        SetSelectedItemReportVisibility(True)
        With UcResultsBrowser1
            .BigAllSpName = "NotesForAllSeveritiesForFile"
            .BigDetailSpName = "NotesForSeverityForFile"
            .BigSpName = "NoteCountsBySeverityForFile"
            ' Also matched literally in the ToolBar handler.
            .BigTitle = "Conversion Notes by Severity"
            .BigXAxisName = "Severity"
            .BigYAxisName = "Notes"

            .Small1AllSpName = "NotesForAllTypesForFile"
            .Small1DetailSpName = "NotesForTypeForFIle"
            .Small1SpName = "NoteCountsByTypeForFile"
            .Small1Title = "Conversion Notes by Type"
            .Small1XAxisName = "Type"
            .Small1YAxisName = "Notes"
            .ShowCategories = True
            .ListViewTitleLabel = lblConversionNotesTitle
            .ListViewTitleLabel.Text = "      Conversion Notes (" + File.NbrNotes.ToString() + ")"
            .UpdateGraphs()
        End With
    End Sub

    ''' <summary>
    ''' Shows or hides the four menu entries for printing the selected item; the side-by-side view
    ''' hides them, because PrintSelectedItem does nothing there.
    ''' </summary>
    Private Sub SetSelectedItemReportVisibility(ByVal b As Boolean)
        mnuSelectedItem.Visible = b
        mnuPrintableReport.Visible = b
        mnuSelectedItemReport.Visible = b
        mnuSepSelectedItem.Visible = b
    End Sub

    ''' <summary>
    ''' Same pattern for compiler errors; the small chart groups by error number instead of type.
    ''' </summary>
    Private Sub ShowCompilerErrors()
        m_View = InitialView.Errors
        ShowResultsBrowser()
        SetSelectedItemReportVisibility(True)
        With UcResultsBrowser1
            .BigAllSpName = "CompilerErrorsForAllSeveritiesForFile"
            .BigDetailSpName = "CompilerErrorsForSeverityForFile"
            .BigSpName = "CompilerErrorCountsBySeverityForFile"
            ' Both titles include TargetLanguageName; the ToolBar handler builds the same
            ' expressions to match them.
            .BigTitle = TargetLanguageName & " Compiler Errors by Severity"
            .BigXAxisName = "Severity"
            .BigYAxisName = "Compiler Errors"

            .Small1AllSpName = "CompilerErrorsForAllErrorCodesForFile"
            .Small1DetailSpName = "CompilerErrorsForErrorCodeForFile"
            .Small1SpName = "CompilerErrorCountsByErrorCodeForFile"
            .Small1Title = TargetLanguageName & " Compiler Errors by Error Number"
            .Small1XAxisName = "Error Number"
            .Small1YAxisName = "Compiler Errors"
            .ShowCategories = True
            .ListViewTitleLabel = lblCompilerErrorsTitle
            .ListViewTitleLabel.Text = "      Compiler Errors (" + File.NbrCompilerErrors.ToString() + ")"
            .UpdateGraphs()
        End With
    End Sub

    ''' <summary>
    ''' Order matters here. The connection and the project_id and file_id parameters are given to
    ''' the browser before any Show method calls UpdateGraphs. Both views are docked to fill before
    ''' the code view is sized and shown.
    ''' </summary>
    Private Sub frmFileResults_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Conversion Results for File " & File.FileNameWithoutDirectory()
        UcResultsBrowser1.Con = ModDatabase.Con
        With UcResultsBrowser1
            .AddParameter("project_id", Project.Id)
            .AddParameter("file_id", File.Id)
        End With
        pnlCode.Dock = DockStyle.Fill
        UcResultsBrowser1.Dock = DockStyle.Fill
        ' Makes the left text box half the code panel's width, less the splitter, so both code
        ' views start roughly equal.
        txtVb.Width = (pnlCode.Width - splCode.Width) / 2
        MoveTargetLanguageLabel()
        ShowSideBySide()
        ' Runs after ShowSideBySide and decides which category panels and report menus exist at
        ' all for this file.
        ConfigureSidePanels()
    End Sub

    ''' <summary>
    ''' Shows or hides every menu entry and separator for problem reports; ConfigureSidePanels turns
    ''' them on only when the file has problems. The next two methods do the same for notes and for
    ''' errors.
    ''' </summary>
    Private Sub SetProblemReportsVisibility(ByVal visibility As Boolean)
        mnuProblemsBySeverity.Visible = visibility
        mnuProblemsBySeverityReport.Visible = visibility
        mnuProblemsByType.Visible = visibility
        mnuProblemsByTypeReport.Visible = visibility
        mnuSepProblems.Visible = visibility
    End Sub

    Private Sub SetNoteReportsVisibility(ByVal visibility As Boolean)
        mnuNotesBySeverity.Visible = visibility
        mnuConversionNotesBySeverityReport.Visible = visibility
        mnuNotesByType.Visible = visibility
        mnuConversionNotesByTypeReport.Visible = visibility
        mnuSepNotes.Visible = visibility
    End Sub

    Private Sub SetErrorReportsVisibility(ByVal visibility As Boolean)
        mnuCompilerErrorsBySeverity.Visible = visibility
        mnuCompilerErrorsBySeverityReport.Visible = visibility
        mnuCompilerErrorsByErrorCode.Visible = visibility
        mnuCompilerErrorsByErrorCodeReport.Visible = visibility
        mnuSepErrors.Visible = visibility
    End Sub

    ''' <summary>
    ''' Hides all three category panels and their report menus, then shows only the non-empty ones,
    ''' stacking them in the order problems, notes, errors. Each visible panel sits gap pixels below
    ''' the previous one, so an empty category leaves no hole.
    ''' </summary>
    Private Sub ConfigureSidePanels()
        Dim nbrNotes As Integer = File.NbrNotes
        Dim nbrErrors As Integer = File.NbrCompilerErrors()
        Dim nbrProblems As Integer = File.NbrProblems()
        Dim nextTop As Integer
        Const gap As Integer = 16
        ' Example: side-by-side panel at Top 8, Height 40 gives nextTop 64. With no problems, 3
        ' notes, 2 errors and 40-pixel panels, notes sit at 64 and errors at 120.
        nextTop = pnlSideBySide.Top + pnlSideBySide.Height + gap

        pnlNotes.Visible = False
        pnlCompilerErrors.Visible = False
        pnlProblems.Visible = False
        SetNoteReportsVisibility(False)
        SetErrorReportsVisibility(False)
        SetProblemReportsVisibility(False)
        If nbrProblems > 0 Then
            pnlProblems.Visible = True
            pnlProblems.Top = nextTop
            SetProblemReportsVisibility(True)
            nextTop += pnlProblems.Height + gap
            pnlProblems.Title = "Potential Problems (" & nbrProblems & ")"
        End If
        If nbrNotes > 0 Then
            pnlNotes.Visible = True
            pnlNotes.Top = nextTop
            SetNoteReportsVisibility(True)
            nextTop += pnlNotes.Height + gap
            pnlNotes.Title = "Conversion Notes (" & nbrNotes & ")"
        End If
        If nbrErrors > 0 Then
            pnlCompilerErrors.Visible = True
            SetErrorReportsVisibility(True)
            pnlCompilerErrors.Top = nextTop
            nextTop += pnlCompilerErrors.Height + gap
            pnlCompilerErrors.Title = "Compiler Errors (" & nbrErrors & ")"
        End If

        ' Repaints the container after the panels move, so the new positions and titles appear at
        ' once.
        Me.pnlCategory.Refresh()
    End Sub

    ''' <summary>
    ''' Marks Graph View as the pushed toolbar button and redraws the browser as charts; ListView
    ''' below does the same for the list.
    ''' </summary>
    Private Sub GraphView()
        tbbGraphView.Pushed = True
        tbbListView.Pushed = False
        UcResultsBrowser1.ResultsView = ResultsBrowser.UcResultsBrowser.View.Graphs
        UcResultsBrowser1.UpdateGraphs()
    End Sub

    Private Sub ListView()
        tbbGraphView.Pushed = False
        tbbListView.Pushed = True
        UcResultsBrowser1.ResultsView = ResultsBrowser.UcResultsBrowser.View.List
        UcResultsBrowser1.UpdateGraphs()
    End Sub

    ''' <summary>
    ''' Each report method below passes the project and this file's id, so the report covers only
    ''' this file.
    ''' </summary>
    Private Sub PrintProblemsBySeverity()
        ModPrintReports.PrintProblemsBySeverity(Project(), File.Id)
    End Sub

    Private Sub PrintProblemsByType()
        ModPrintReports.PrintProblemsByType(Project(), File.Id)
    End Sub

    Private Sub PrintNotesBySeverity()
        ModPrintReports.PrintNotesBySeverity(Project(), File.Id)
    End Sub

    Private Sub PrintNotesByType()
        ModPrintReports.PrintNotesByType(Project(), File.Id)
    End Sub

    Private Sub PrintCompilerErrorsBySeverity()
        ModPrintReports.PrintCompilerErrorsBySeverity(Project(), File.Id)
    End Sub

    Private Sub PrintCompilerErrorsByErrorCode()
        ModPrintReports.PrintCompilerErrorsByErrorCode(Project(), File.Id)
    End Sub

    Private Sub PrintSideBySideCode()
        ModPrintReports.PrintSideBySideCode(File)
    End Sub

    ''' <summary>
    ''' Branches on the button's Text, so renaming a toolbar button means editing these Case strings
    ''' too.
    ''' </summary>
    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        Select Case e.Button.Text
            Case "Graph View"
                GraphView()
            Case "List View"
                ListView()
            Case "Printable Report..."
                ' BigTitle stays Nothing until a category view has been shown. In that case, or
                ' while the side by side view is shown, the side by side report is printed.
                If m_View = InitialView.SideBySide OrElse UcResultsBrowser1.BigTitle Is Nothing Then
                    PrintSideBySideCode()
                Else
                    ' Maps the browser's current BigTitle back to its report. Any title not listed
                    ' here falls to Case Else and breaks into an attached debugger.
                    Select Case UcResultsBrowser1.BigTitle
                        Case "Conversion Notes by Severity"
                            PrintNotesBySeverity()
                        Case "Conversion Notes by Type"
                            PrintNotesByType()
                        Case "Potential Problems by Severity"
                            PrintProblemsBySeverity()
                        Case "Potential Problems by Type"
                            PrintProblemsByType()
                        Case TargetLanguageName & " Compiler Errors by Severity"
                            PrintCompilerErrorsBySeverity()
                        Case TargetLanguageName & " Compiler Errors by Error Number"
                            PrintCompilerErrorsByErrorCode()
                        Case Else
                            Diagnostics.Debugger.Break()
                    End Select
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Opens the detail dialog for the selected row as a modal window. m_View picks the dialog
    ''' type; an id of 0 or the side-by-side view opens nothing.
    ''' </summary>
    Private Sub OpenSelectedItem()
        Dim id As Integer = UcResultsBrowser1.SelectedId()
        If id = 0 Then Exit Sub
        Select Case m_View
            Case InitialView.Errors
                Dim frmCompilerError As New frmCompilerError(Project.Id, id)
                frmCompilerError.ShowDialog()
            Case InitialView.Notes
                Dim frmNote As New frmNote(Project.Id, id)
                frmNote.ShowDialog()
            Case InitialView.Problems
                Dim frmProblem As New frmProblem(File.Project.Id, id)
                frmProblem.ShowDialog()
        End Select
    End Sub

    ''' <summary>
    ''' Three menu entries all route to PrintSelectedItem, and the by-category menu entries below
    ''' route to the same print methods as the toolbar.
    ''' </summary>
    Private Sub mnuPrintableReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintableReport.Click
        PrintSelectedItem()
    End Sub

    Private Sub mnuSelectedItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectedItem.Click
        PrintSelectedItem()
    End Sub

    Private Sub mnuProblemsBySeverity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProblemsBySeverity.Click
        PrintProblemsBySeverity()
    End Sub

    Private Sub mnuProblemsByType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProblemsByType.Click
        PrintProblemsByType()
    End Sub

    Private Sub mnuNotesBySeverity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotesBySeverity.Click
        PrintNotesBySeverity()
    End Sub

    Private Sub mnuNotesByType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotesByType.Click
        PrintNotesByType()
    End Sub

    Private Sub mnuCompilerErrorsBySeverity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCompilerErrorsBySeverity.Click
        PrintCompilerErrorsBySeverity()
    End Sub

    Private Sub mnuCompilerErrorsByErrorCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCompilerErrorsByErrorCode.Click
        PrintCompilerErrorsByErrorCode()
    End Sub

    Private Sub mnuViewGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewGraph.Click
        GraphView()
    End Sub

    Private Sub mnuViewList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewList.Click
        ListView()
    End Sub

    Private Sub mnuSelectedItemReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectedItemReport.Click
        PrintSelectedItem()
    End Sub

    Private Sub mnuProblemsBySeverityReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProblemsBySeverityReport.Click
        PrintProblemsBySeverity()
    End Sub

    Private Sub mnuProblemsByTypeReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProblemsByTypeReport.Click
        PrintProblemsByType()
    End Sub

    Private Sub mnuConversionNotesBySeverityReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConversionNotesBySeverityReport.Click
        PrintNotesBySeverity()
    End Sub

    Private Sub mnuConversionNotesByTypeReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConversionNotesByTypeReport.Click
        PrintNotesByType()
    End Sub

    Private Sub mnuCompilerErrorsBySeverityReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCompilerErrorsBySeverityReport.Click
        PrintCompilerErrorsBySeverity()
    End Sub

    Private Sub mnuCompilerErrorsByErrorCodeReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCompilerErrorsByErrorCodeReport.Click
        PrintCompilerErrorsByErrorCode()
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Private Sub mnuOpenDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenDetail.Click
        OpenSelectedItem()
    End Sub

    ''' <summary>
    ''' Places the target language label 5 pixels right of the splitter. It is called on load and
    ''' again whenever the splitter moves or resizes, so the label follows it.
    ''' </summary>
    Private Sub MoveTargetLanguageLabel()
        lblTargetLanguageLabel.Left = Me.splCode.Left + 5
    End Sub

    Private Sub splCode_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles splCode.SplitterMoved
        MoveTargetLanguageLabel()
    End Sub

    Private Sub splCode_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles splCode.SizeChanged
        MoveTargetLanguageLabel()
    End Sub

    ''' <summary>
    ''' Gives the code panel focus each time the form is activated.
    ''' </summary>
    Private Sub frmFileResults_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.pnlCode.Focus()
    End Sub

    Private Sub mnuSideBySide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSideBySide.Click
        PrintSideBySideCode()
    End Sub

    ''' <summary>
    ''' Ignores the id passed in and opens whatever SelectedId reports.
    ''' </summary>
    Private Sub UcResultsBrowser1_DetailDoubleClicked(ByVal id As Integer) Handles UcResultsBrowser1.DetailDoubleClicked
        OpenSelectedItem()
    End Sub

    ''' <summary>
    ''' Each help handler below passes a different HelpTopic to modVbtocs.ShowHelp.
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
    ''' These two entries call modVbtocs.BuyProgram and modVbtocs.UnlockProgram directly, without
    ''' any state from this form.
    ''' </summary>
    Private Sub mnuBuyProgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        modVbtocs.BuyProgram()
    End Sub

    Private Sub mnuUnlockProgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        modVbtocs.UnlockProgram()
    End Sub

    ''' <summary>
    ''' Prints the side-by-side code for File, as the mnuSideBySide entry does.
    ''' </summary>
    Private Sub mnuSideBySideReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSideBySideReport.Click
        PrintSideBySideCode()
    End Sub

    ''' <summary>
    ''' Opens the help topic on using the command line.
    ''' </summary>
    Private Sub mnuUseCommandLineInterface_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        modVbtocs.ShowHelp(HelpTopic.UseCommandLine)
    End Sub

End Class
