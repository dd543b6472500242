' Displays the analysis results for one VB.NET project in a single form: a stack of clickable side
' panels (files, potential problems, conversion notes, compiler errors) chooses which data set the
' embedded results browser charts and lists. Each Show method records the current view in m_View
' and points the browser's three charts at a family of stored procedures, then calls UpdateGraphs.
' The browser then raises events back into the form. DetailsLoaded adds a totals row in the Files
' view, and a double-click or menu opens or prints the selected item according to m_View.
' ConfigureSidePanels reads counts from the database to decide which panels and report menus
' appear and stacks the visible panels vertically. Toolbar buttons and menu items share helpers
' that recheck, convert, open the project, switch between graph and list, or call the print
' routines.
Imports HighlightBox
Imports HighlightPanel
Imports ZedGraph
Imports System.Drawing.Printing


Public Class frmProjectResults

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
	End Sub

	''' <summary>
	''' Builds the form for an already loaded project and opens on the given view. The view is only
	''' stored here and is acted on later in the Load handler, once the controls exist.
	''' </summary>
	Public Sub New(ByVal project As VBProjectFile, ByVal initView As InitialView)
		Me.New()

		' Button captions are rewritten so that every "C#" becomes the target language name.
		' ToolBar1_ButtonClick matches captions built the same way, so the two must stay in step.
		For Each tbb As ToolBarButton In ToolBar1.Buttons
			tbb.Text = tbb.Text.Replace("C#", ModCSharp.TargetLanguageName)
		Next

		SetLanguageName(pnlCompilerErrors)
		Me.Project = project
		m_View = initView
		' The form caption shows the project file name without its directory.
		Me.Text = "Project " & Me.Project.FileNameWithoutDirectory

		' Set related panels
		Dim panelsForErrors() As HighlightPanel.HighlightPanel = {Me.pnlProblems, Me.pnlFiles, Me.pnlNotes}
		' Each panel's RelatedPanels list holds exactly the other three panels, never itself. The
		' same pattern repeats for notes, files and problems below.
		Me.pnlCompilerErrors.RelatedPanels = panelsForErrors

		Dim panelsForNotes() As HighlightPanel.HighlightPanel = {Me.pnlProblems, Me.pnlFiles, Me.pnlCompilerErrors}
		Me.pnlNotes.RelatedPanels = panelsForNotes

		Dim panelsForFiles() As HighlightPanel.HighlightPanel = {Me.pnlProblems, Me.pnlCompilerErrors, Me.pnlNotes}
		Me.pnlFiles.RelatedPanels = panelsForFiles

		Dim panelsForProblems() As HighlightPanel.HighlightPanel = {Me.pnlCompilerErrors, Me.pnlFiles, Me.pnlNotes}
		Me.pnlProblems.RelatedPanels = panelsForProblems
	End Sub

	''' <summary>
	''' Convenience overload that loads the project from its file name and opens on the Files view
	''' unless told otherwise.
	''' </summary>
	Public Sub New(ByVal projectFileName As String, Optional ByVal initView As InitialView = InitialView.Files)
		Me.New(New VBProjectFile(projectFileName), initView)
	End Sub

	''' <summary>
	''' The project whose results are shown. Every query, print routine and child form in this class
	''' reads its Id, FileName or target paths from here.
	''' </summary>
	Public Property Project() As VBProjectFile
		Get
			Return m_Project
		End Get
		Set(ByVal Value As VBProjectFile)
			m_Project = Value
		End Set
	End Property

	''' <summary>
	''' The browser gets its connection and the project_id parameter before any Show method runs, so
	''' the first UpdateGraphs call already queries the right project. The Select then highlights
	''' and shows the panel chosen by the constructor.
	''' </summary>
	Private Sub frmProjectResults_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Me.UcResultsBrowser1.Con = ModDatabase.Con
		With Me.UcResultsBrowser1
			.AddParameter("project_id", Project.Id)
		End With

		Select Case m_View
			Case InitialView.Files
				Me.pnlFiles.Highlight()
				ShowFiles()
			Case InitialView.Errors
				Me.pnlCompilerErrors.Highlight()
				ShowCompilerErrors()
			Case InitialView.Notes
				Me.pnlNotes.Highlight()
				ShowNotes()
			Case InitialView.Problems
				Me.pnlProblems.Highlight()
				' Only the Problems start view hides the toolbar button that opens the converted
				' project.
				Me.tbbOpenCSharpProject.Visible = False
				ShowProblems()
		End Select

		' Runs after the initial view is shown and can hide the very panel just highlighted if its
		' count is zero.
		ConfigureSidePanels()
	End Sub

	''' <summary>
	''' Shows or hides the three file-summary menu entries together, including their separator.
	''' </summary>
	Private Sub SetFileReportsVisibility(ByVal visibility As Boolean)
		Me.mnuFilesInProject.Visible = visibility
		Me.mnuFilesInProjectReport.Visible = visibility
		Me.mnuSepFiles.Visible = visibility
	End Sub
	''' <summary>
	''' Toggles every problem report entry as one group, for the whole project and for a single
	''' file, plus the separator, so the menu never shows half a group.
	''' </summary>
	Private Sub SetProblemReportsVisibility(ByVal visibility As Boolean)
		Me.mnuProblemsByFile.Visible = visibility
		Me.mnuProblemsByFileReport.Visible = visibility

		Me.mnuProblemsBySeverity.Visible = visibility
		Me.mnuProblemsBySeverityReport.Visible = visibility

		Me.mnuProblemsByType.Visible = visibility
		Me.mnuProblemsByTypeReport.Visible = visibility

		Me.mnuProblemsBySeverityReportForFile.Visible = visibility
		Me.mnuProblemsByTypeReportForFile.Visible = visibility

		Me.mnuSepProblems.Visible = visibility
	End Sub

	''' <summary>
	''' Same grouping as for problems, applied to the conversion-note report entries and their
	''' separator.
	''' </summary>
	Private Sub SetNoteReportsVisibility(ByVal visibility As Boolean)
		Me.mnuNotesByFile.Visible = visibility
		Me.mnuConversionNotesByFileReport.Visible = visibility

		Me.mnuNotesBySeverity.Visible = visibility
		Me.mnuConversionNotesBySeverityReport.Visible = visibility

		Me.mnuNotesByType.Visible = visibility
		Me.mnuConversionNotesByTypeReport.Visible = visibility

		Me.mnuNotesBySeverityReportForFile.Visible = visibility
		Me.mnuNotesByTypeReportForFile.Visible = visibility
		Me.mnuSepNotes.Visible = visibility
	End Sub

	''' <summary>
	''' Same grouping applied to the compiler-error report entries. The per-file entries here are
	''' keyed by error code and by severity.
	''' </summary>
	Private Sub SetErrorReportsVisibility(ByVal visibility As Boolean)
		Me.mnuCompilerErrorsByFile.Visible = visibility
		Me.mnuCompilerErrorsByFileReport.Visible = visibility

		Me.mnuCompilerErrorsBySeverity.Visible = visibility
		Me.mnuCompilerErrorsBySeverityReport.Visible = visibility

		Me.mnuCompilerErrorsByErrorCode.Visible = visibility
		Me.mnuCompilerErrorsByErrorCodeReport.Visible = visibility

		Me.mnuErrorsByCodeReportForFile.Visible = visibility
		Me.mnuErrorsBySeverityReportForFile.Visible = visibility
		Me.mnuSepErrors.Visible = visibility
	End Sub

	''' <summary>
	''' Lays out the side panels from database counts. All optional panels and their report menus
	''' are hidden first, then each category with at least one row is shown again and stacked below
	''' the previous one. The order is problems, then notes, then errors.
	''' </summary>
	Private Sub ConfigureSidePanels()
		Dim rowsCn As Integer = ModDatabase.GetNbrNotes(Project.Id)
		Dim rowsCe As Integer = ModDatabase.GetNbrCompilerErrors(Project.Id)
		Dim rowsPp As Integer = ModDatabase.GetNbrProblems(Project.Id)

		Dim topMargin As Integer = 16
		' Stacking starts below the files panel. Example: pnlFiles at Top 8 with Height 100 gives
		' top = 8 + 100 + 16 = 124 for the first visible panel. A 80-high problems panel would
		' then push the next one to 124 + 80 + 16 = 220.
		Dim top As Integer = Me.pnlFiles.Top + Me.pnlFiles.Height + topMargin
		Me.pnlNotes.Visible = False
		Me.pnlCompilerErrors.Visible = False
		Me.pnlProblems.Visible = False

		Me.SetNoteReportsVisibility(False)
		Me.SetErrorReportsVisibility(False)
		Me.SetProblemReportsVisibility(False)

		' A project that is not converted yet, or cannot be converted, loses the files panel and
		' its reports. Stacking then restarts at the margin, so the remaining panels move to the
		' top.
		If Project.ProjectStatus() = ModProjectStatus.ProjectStatus.Not_Converted_Yet OrElse Project.ProjectStatus() = ModProjectStatus.ProjectStatus.Cant_Convert Then
			Me.pnlFiles.Visible = False
			Me.SetFileReportsVisibility(False)
			top = topMargin
		End If

		' show problems/notes/errors

		If rowsPp > 0 Then
			Me.SetProblemReportsVisibility(True)
			Me.pnlProblems.Visible = True
			Me.pnlProblems.Top = top
			top += Me.pnlProblems.Height + topMargin
			Me.pnlProblems.Title = "Potential Problems (" & rowsPp & ")"
		End If

		If rowsCn > 0 Then
			Me.SetNoteReportsVisibility(True)
			Me.pnlNotes.Visible = True
			Me.pnlNotes.Top = top
			top += Me.pnlNotes.Height + topMargin
			Me.pnlNotes.Title = "Conversion Notes (" & rowsCn & ")"
		End If

		If rowsCe > 0 Then
			Me.SetErrorReportsVisibility(True)
			Me.pnlCompilerErrors.Visible = True
			Me.pnlCompilerErrors.Top = top
			top += Me.pnlCompilerErrors.Height + topMargin
			Me.pnlCompilerErrors.Title = "Compiler Errors (" & rowsCe & ")"
		End If

		' The category area is repainted after panels move. The splitter handler below does the
		' same when the splitter is dragged.
		Me.pnlCategory.Refresh()

	End Sub

	Private Sub Splitter1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter1.SplitterMoved
		Me.pnlCategory.Refresh()
	End Sub

	''' <summary>
	''' Clearing the other three highlights leaves only the clicked panel marked before its view is
	''' loaded. The three click handlers below follow the same pattern.
	''' </summary>
	Private Sub pnlProblems_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlProblems.Click
		Me.pnlCompilerErrors.Unhighlight()
		Me.pnlFiles.Unhighlight()
		Me.pnlNotes.Unhighlight()
		ShowProblems()
	End Sub

	''' <summary>
	''' Toggles the three menu entries that act on a single selected row. The Files view turns them
	''' off and the other views turn them on.
	''' </summary>
	Private Sub SetSelectedItemReportVisibility(ByVal b As Boolean)
		Me.mnuSelectedItem.Visible = b
		Me.mnuPrintableReport.Visible = b
		Me.mnuSelectedItemReport.Visible = b
	End Sub

	''' <summary>
	''' m_View is set first because DetailsLoaded, OpenSelectedItem and PrintSelectedItem all branch
	''' on it. Only the big chart is configured and categories are turned off; both small charts get
	''' blank settings.
	''' </summary>
	Private Sub ShowFiles()
		m_View = InitialView.Files
		SetSelectedItemReportVisibility(False)


		' Set the graphs and grid sources
		With Me.UcResultsBrowser1
			.BigAllSpName = "GetFileSummary"
			.BigDetailSpName = "GetFileSummary"
			.BigSpName = "VBLinesByFile"
			.BigTitle = "VB.Net Lines of Code by File"
			.BigXAxisName = "File"
			.BigYAxisName = "Lines of Code"

			.Small1AllSpName = ""
			.Small1DetailSpName = ""
			.Small1SpName = ""
			.Small1Title = ""
			.Small1XAxisName = ""
			.Small1YAxisName = ""

			.Small2AllSpName = ""
			.Small2DetailSpName = ""
			.Small2SpName = ""
			.Small2Title = ""
			.Small2XAxisName = ""
			.Small2YAxisName = ""

			.ShowCategories = False
			.ListViewTitleLabel = Me.lblFileSummaryTitle
			.UpdateGraphs()
		End With
	End Sub

    ''' <summary>
    ''' Runs each time the browser loads its detail list. Only the Files view post-processes it: it
    ''' tints rows with errors, appends a bold yellow TOTAL row and widens column 1 so the columns
    ''' fill the list.
    ''' </summary>
    Private Sub DetailsLoaded(ByVal lv As ListView) Handles UcResultsBrowser1.DetailsLoaded
        If m_View <> InitialView.Files Then Return

        Dim totCsLines As Integer
        Dim totLinesInError As Integer
        Dim totNotes As Integer
        Dim totProblems As Integer
        Dim totVbLines As Integer

        Dim totItem As New ListViewItem("")
 
        Dim totalWidth As Integer
        For Each item As ListViewItem In lv.Items
            ' Only rows whose first column reads "Convert" are tinted and summed. Any other row
            ' stays in the list but adds nothing to the totals.
            If item.Text = "Convert" Then
                ' A row with any lines in error (column 6) turns salmon.
                If CInt(item.SubItems(6).Text) > 0 Then
                    item.BackColor = Color.Salmon
                End If
                ' Column layout assumed by the sums: 2 VB lines, 3 C# lines, 4 problems, 5 notes,
                ' 6 lines in error. A non-numeric cell in any of these makes CInt throw.
                totVbLines += CInt(item.SubItems(2).Text)
                totCsLines += CInt(item.SubItems(3).Text)
                totProblems += CInt(item.SubItems(4).Text)
                totNotes += CInt(item.SubItems(5).Text)
                totLinesInError += CInt(item.SubItems(6).Text)
            End If
        Next

        With totItem
            ' The totals row mirrors the detail columns. Column 0 is blank, column 1 reads TOTAL,
            ' columns 2 to 6 hold the sums and column 7 holds the accuracy percentage.
            .SubItems.Add("TOTAL")
            .SubItems.Add(CStr(totVbLines))
            .SubItems.Add(CStr(totCsLines))
            .SubItems.Add(CStr(totProblems))
            .SubItems.Add(CStr(totNotes))
            .SubItems.Add(CStr(totLinesInError))
            Dim pctAccurate As Double
            ' With no C# lines the percentage is forced to 0 rather than dividing by zero, which
            ' would give NaN for a Double result.
            If totCsLines = 0 Then
                pctAccurate = 0
            Else
                ' Share of C# lines not in error. Example: 200 lines with 50 in error gives
                ' (200 - 50) / 200 = 0.75, which FormatPercent renders as a percentage.
                pctAccurate = (totCsLines - totLinesInError) / totCsLines
            End If
            .SubItems.Add(FormatPercent(pctAccurate))
            .BackColor = Color.LightYellow
        End With

        totItem.Font = New Font(lv.Font, FontStyle.Bold)
        lv.Items.Add(totItem)
        ' One is subtracted from the count because the totals row was just added. Three files plus
        ' the total row displays "(3)".
        Me.lblFileSummaryTitle.Text = "      Files in Project (" & (lv.Items.Count - 1) & ")"

        ' The column widths are summed and the gap is given to column 1. Example: a 600-wide list
        ' with 550 of columns widens column 1 by 50. If the columns are wider than the list, the
        ' difference is negative and column 1 shrinks.
        For Each column As ColumnHeader In lv.Columns
            totalWidth += column.Width
        Next
        Dim difference As Integer
        difference = lv.Width - totalWidth
        With lv.Columns(1)
            .Width = .Width + difference
        End With

    End Sub
    ''' <summary>
    ''' Shows the problems view. The big chart groups by severity, small chart 1 by file and small
    ''' chart 2 by type. Each chart gets a count procedure plus "all" and single-item detail
    ''' procedures. The list title is refreshed from a fresh database count.
    ''' </summary>
    Private Sub ShowProblems()
        m_View = InitialView.Problems
        SetSelectedItemReportVisibility(True)

        ' Set the graphs and grid sources
        With Me.UcResultsBrowser1
            .BigAllSpName = "ProblemsForAllSeverities"
            .BigDetailSpName = "ProblemsForSeverity"
            .BigSpName = "ProblemCountsBySeverity"
            .BigTitle = "Potential Problems by Severity"
            .BigXAxisName = "Severity"
            .BigYAxisName = "Problems"

            .Small1AllSpName = "ProblemsForAllFiles"
            .Small1DetailSpName = "ProblemsForFile"
            .Small1SpName = "ProblemCountsByFile"
            .Small1Title = "Potential Problems by File"
            .Small1XAxisName = "File"
            .Small1YAxisName = "Problems"

            .Small2AllSpName = "ProblemsForAllTypes"
            .Small2DetailSpName = "ProblemsForType"
            .Small2SpName = "ProblemCountsByType"
            .Small2Title = "Potential Problems by Type"
            .Small2XAxisName = "Type"
            .Small2YAxisName = "Problems"

            .ShowCategories = True
            .ListViewTitleLabel = Me.lblPotentialProblemsTitle
            .ListViewTitleLabel.Text = "      Potential Problems (" & GetNbrProblems(Project.Id) & ")"
            .UpdateGraphs()
        End With
    End Sub
    ''' <summary>
    ''' Mirrors ShowProblems for conversion notes, grouped by severity, by file and by type.
    ''' </summary>
    Private Sub ShowNotes()
        m_View = InitialView.Notes
        SetSelectedItemReportVisibility(True)

        ' Set the graphs and grid sources
        With Me.UcResultsBrowser1
            .BigAllSpName = "NotesForAllSeverities"
            .BigDetailSpName = "NotesForSeverity"
            .BigSpName = "NoteCountsBySeverity"
            .BigTitle = "Conversion Notes by Severity"
            .BigXAxisName = "Severity"
            .BigYAxisName = "Notes"

            .Small1AllSpName = "NotesForAllFiles"
            .Small1DetailSpName = "NotesForFile"
            .Small1SpName = "NoteCountsByFile"
            .Small1Title = "Conversion Notes by File"
            .Small1XAxisName = "File"
            .Small1YAxisName = "Notes"

            .Small2AllSpName = "NotesForAllTypes"
            .Small2DetailSpName = "NotesForType"
            .Small2SpName = "NoteCountsByType"
            .Small2Title = "Conversion Notes by Type"
            .Small2XAxisName = "Type"
            .Small2YAxisName = "Notes"

            .ShowCategories = True
            .ListViewTitleLabel = Me.lblConversionNotesTitle
            .ListViewTitleLabel.Text = "      Conversion Notes (" & GetNbrNotes(Project.Id) & ")"

            .UpdateGraphs()
        End With
    End Sub
    ''' <summary>
    ''' Mirrors ShowProblems for compiler errors. The second small chart groups by error code, and
    ''' every title is built with the target language name, which ToolBar1_ButtonClick relies on to
    ''' match them.
    ''' </summary>
    Private Sub ShowCompilerErrors()
        m_View = InitialView.Errors
        SetSelectedItemReportVisibility(True)

        ' Set the graphs and grid sources
        With Me.UcResultsBrowser1
            .BigAllSpName = "CompilerErrorsForAllSeverities"
            .BigDetailSpName = "CompilerErrorsForSeverity"
            .BigSpName = "CompilerErrorCountsBySeverity"
            .BigTitle = ModCSharp.TargetLanguageName & " Compiler Errors by Severity"
            .BigXAxisName = "Severity"
            .BigYAxisName = "Compiler Errors"

            .Small1AllSpName = "CompilerErrorsForAllFiles"
            .Small1DetailSpName = "CompilerErrorsForFile"
            .Small1SpName = "CompilerErrorCountsByFile"
            .Small1Title = ModCSharp.TargetLanguageName & " Compiler Errors by File"
            .Small1XAxisName = "File"
            .Small1YAxisName = "Compiler Errors"

            .Small2AllSpName = "CompilerErrorsForAllErrorCodes"
            .Small2DetailSpName = "CompilerErrorsForErrorCode"
            .Small2SpName = "CompilerErrorCountsByErrorCode"
            .Small2Title = ModCSharp.TargetLanguageName & " Compiler Errors by Error Number"
            .Small2XAxisName = "Error Number"
            .Small2YAxisName = "Compiler Errors"

            .ShowCategories = True
            .ListViewTitleLabel = Me.lblCompilerErrorsTitle
            .ListViewTitleLabel.Text = "      Compiler Errors (" & GetNbrCompilerErrors(Project.Id) & ")"
            .UpdateGraphs()
        End With
    End Sub
    Private Sub pnlNotes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlNotes.Click
        Me.pnlCompilerErrors.Unhighlight()
        Me.pnlFiles.Unhighlight()
        Me.pnlProblems.Unhighlight()
        ShowNotes()
    End Sub
    Private Sub pnlCompilerErrors_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlCompilerErrors.Click
        Me.pnlProblems.Unhighlight()
        Me.pnlFiles.Unhighlight()
        Me.pnlNotes.Unhighlight()
        ShowCompilerErrors()
    End Sub

    Private Sub pnlFiles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlFiles.Click
        Me.pnlCompilerErrors.Unhighlight()
        Me.pnlProblems.Unhighlight()
        Me.pnlNotes.Unhighlight()
        ShowFiles()
    End Sub

    ''' <summary>
    ''' The id argument is ignored. OpenSelectedItem reads the selection from the browser again.
    ''' </summary>
    Private Sub UcResultsBrowser1_DetailDoubleClicked(ByVal id As Integer) Handles UcResultsBrowser1.DetailDoubleClicked
        OpenSelectedItem()
    End Sub
    ''' <summary>
    ''' SelectedId 0 means no row is selected, so nothing opens. In the Files view the file details
    ''' form opens non-modally. Errors, notes and problems open modal dialogs keyed by the project
    ''' id and the row id.
    ''' </summary>
    Private Sub OpenSelectedItem()
        Dim id As Integer = Me.UcResultsBrowser1.SelectedId
        If id = 0 Then Return

        Select Case m_View
            Case InitialView.Files
                Dim selectedVbFile As VBFile = Project.FileForId(id)
                If selectedVbFile Is Nothing Then
                Else
                    Dim f As New frmFileResults(selectedVbFile)
                    f.Show()
                End If
            Case InitialView.Errors
                Dim f As New frmCompilerError(Project.Id, id)
                f.ShowDialog()
            Case InitialView.Notes
                Dim f As New frmNote(Project.Id, id)
                f.ShowDialog()
            Case InitialView.Problems
                Dim f As New frmProblem(Project.Id, id)
                f.ShowDialog()
        End Select
    End Sub
    ''' <summary>
    ''' Dispatches on the clicked button's caption, so a caption edit in the designer must be
    ''' matched here. Captions containing the language name match because the constructor rewrote
    ''' them.
    ''' </summary>
    Private Sub ToolBar1_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        Dim btnLabel As String
        btnLabel = e.Button.Text

        Select Case btnLabel
            Case "Recheck Project..."
                RecheckProject()
            Case "Convert Project to " & ModCSharp.TargetLanguageName & "..."
                ConvertProject()
            Case "Open VB.Net Project..."
                StartFile(Project.FileName)
            Case "Open " & ModCSharp.TargetLanguageName & " Project..."
                StartFile(Project.TargetDirectory & Project.TargetFileName)
            Case "Graph View"
                GraphView()
            Case "List View"
                ListView()
            Case "Printable Report..."
                ' The printable report is chosen by the big chart's current title. In the Files
                ' view, ShowFiles sets a title that matches none of these cases, so the Case Else
                ' branch routes by m_View. In that branch, views other than Files and Problems
                ' print nothing.
                Select Case Me.UcResultsBrowser1.BigTitle
                    Case "File Summary"
                        PrintFilesInProject()
                    Case "Conversion Notes by Severity"
                        PrintProjectNotesBySeverity()
                    Case "Conversion Notes by File"
                        PrintProjectNotesByFile()
                    Case "Conversion Notes by Type"
                        PrintProjectNotesByType()
                    Case "Potential Problems by Severity"
                        PrintProjectProblemsBySeverity()
                    Case "Potential Problems by File"
                        PrintProjectProblemsByFile()
                    Case "Potential Problems by Type"
                        PrintProjectProblemsByType()
                    Case ModCSharp.TargetLanguageName & " Compiler Errors by Severity"
                        PrintProjectErrorsBySeverity()
                    Case ModCSharp.TargetLanguageName & " Compiler Errors by File"
                        PrintProjectErrorsByFile()
                    Case ModCSharp.TargetLanguageName & " Compiler Errors by Error Number"
                        PrintProjectErrorsByErrorCode()
                    Case Else
                        Select Case m_View
                            Case InitialView.Files
                                PrintFilesInProject()
                            Case InitialView.Problems
                                PrintProjectProblemsByFile()
                        End Select
                End Select
        End Select

    End Sub

    ''' <summary>
    ''' Flips the paired toolbar buttons and reloads the browser in graph mode. ListView below is
    ''' the mirror image.
    ''' </summary>
    Private Sub GraphView()
        Me.tbbListView.Pushed = False
        Me.tbbGraphView.Pushed = True
        Me.UcResultsBrowser1.ResultsView = ResultsBrowser.UcResultsBrowser.View.Graphs
        Me.UcResultsBrowser1.UpdateGraphs()
    End Sub
    Private Sub ListView()
        Me.tbbListView.Pushed = True
        Me.tbbGraphView.Pushed = False
        Me.UcResultsBrowser1.ResultsView = ResultsBrowser.UcResultsBrowser.View.List
        Me.UcResultsBrowser1.UpdateGraphs()
    End Sub

    Private Sub mnuRecheckProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRecheckProject.Click
        RecheckProject()
    End Sub

    Private Sub mnuOpenVbProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenVbProject.Click
        StartFile(Project.FileName)
    End Sub

    Private Sub mnuOpenCSharpProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenCSharpProject.Click
        StartFile(Project.TargetDirectory & Project.TargetFileName)
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Private Sub mnuOpenDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenDetail.Click
        OpenSelectedItem()
    End Sub

    ''' <summary>
    ''' Prints the single selected row in the errors, notes or problems view. The Files view has no
    ''' case here, and its selected-item menus are hidden by ShowFiles.
    ''' </summary>
    Private Sub PrintSelectedItem()
        Dim id As Integer = Me.UcResultsBrowser1.SelectedId
        If id = 0 Then Return

        Select Case m_View
            Case InitialView.Errors
                PrintCompilerError(id)
            Case InitialView.Notes
                PrintConversionNote(id)
            Case InitialView.Problems
                PrintProblem(id)
        End Select
    End Sub
    ''' <summary>
    ''' These whole-project print wrappers pass 0 as the second argument, where the per-file menu
    ''' handlers further down pass SelectedFileId.
    ''' </summary>
    Private Sub PrintProjectProblemsBySeverity()
        PrintProblemsBySeverity(Project, 0)
    End Sub
    Private Sub PrintProjectProblemsByFile()
        PrintProblemsByFile(Project)
    End Sub
    Private Sub PrintProjectProblemsByType()
        PrintProblemsByType(Project, 0)
    End Sub
    Private Sub PrintProjectNotesBySeverity()
        PrintNotesBySeverity(Project, 0)
    End Sub
    Private Sub PrintProjectNotesByType()
        PrintNotesByType(Project, 0)
    End Sub
    Private Sub PrintProjectNotesByFile()
        PrintNotesByFile(Project)
    End Sub
    Private Sub PrintProjectErrorsBySeverity()
        PrintCompilerErrorsBySeverity(Project, 0)
    End Sub
    Private Sub PrintProjectErrorsByErrorCode()
        PrintCompilerErrorsByErrorCode(Project, 0)
    End Sub
    Private Sub PrintProjectErrorsByFile()
        PrintCompilerErrorsByFile(Project)
    End Sub
    ''' <summary>
    ''' The module name is qualified because this private wrapper has the same name as the routine
    ''' it calls.
    ''' </summary>
    Private Sub PrintFilesInProject()
        ModPrintReports.PrintFilesInProject(Project)
    End Sub

    Private Sub mnuPrintableReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintableReport.Click
        PrintSelectedItem()
    End Sub

    Private Sub mnuSelectedItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectedItem.Click
        PrintSelectedItem()
    End Sub

    Private Sub mnuProblemsBySeverity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProblemsBySeverity.Click
        PrintProjectProblemsBySeverity()
    End Sub

    Private Sub mnuProblemsByType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProblemsByType.Click
        PrintProjectProblemsByType()
    End Sub

    Private Sub mnuProblemsByFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProblemsByFile.Click
        PrintProjectProblemsByFile()
    End Sub

    Private Sub mnuNotesBySeverity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotesBySeverity.Click
        PrintProjectNotesBySeverity()
    End Sub

    Private Sub mnuNotesByType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotesByType.Click
        PrintProjectNotesByType()
    End Sub

    Private Sub mnuNotesByFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotesByFile.Click
        PrintProjectNotesByFile()
    End Sub

    Private Sub mnuCompilerErrorsBySeverity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCompilerErrorsBySeverity.Click
        PrintProjectErrorsBySeverity()
    End Sub

    Private Sub mnuCompilerErrorsByErrorCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCompilerErrorsByErrorCode.Click
        PrintProjectErrorsByErrorCode()
    End Sub

    Private Sub mnuCompilerErrorsByFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCompilerErrorsByFile.Click
        PrintProjectErrorsByFile()
    End Sub

    Private Sub mnuViewGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewGraph.Click
        GraphView()
    End Sub

    Private Sub mnuViewList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewList.Click
        ListView()
    End Sub


    Private Sub mnuFilesInProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilesInProject.Click
        PrintFilesInProject()
    End Sub

    Private Sub mnuSelectedItemReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectedItemReport.Click
        PrintSelectedItem()
    End Sub

    Private Sub mnuFilesInProjectReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilesInProjectReport.Click
        PrintFilesInProject()
    End Sub

    Private Sub mnuProblemsBySeverityReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProblemsBySeverityReport.Click
        PrintProjectProblemsBySeverity()
    End Sub

    Private Sub mnuProblemsByTypeReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProblemsByTypeReport.Click
        PrintProjectProblemsByType()
    End Sub

    Private Sub mnuProblemsByFileReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProblemsByFileReport.Click
        PrintProjectProblemsByFile()
    End Sub

    Private Sub mnuConversionNotesBySeverityReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConversionNotesBySeverityReport.Click
        PrintProjectNotesBySeverity()
    End Sub

    Private Sub mnuConversionNotesByTypeReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConversionNotesByTypeReport.Click
        PrintProjectNotesByType()
    End Sub

    Private Sub mnuConversionNotesByFileReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConversionNotesByFileReport.Click
        PrintProjectNotesByFile()
    End Sub

    Private Sub mnuCompilerErrorsBySeverityReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCompilerErrorsBySeverityReport.Click
        PrintProjectErrorsBySeverity()
    End Sub

    Private Sub mnuCompilerErrorsByErrorCodeReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCompilerErrorsByErrorCodeReport.Click
        PrintProjectErrorsByErrorCode()
    End Sub

    Private Sub mnuCompilerErrorsByFileReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCompilerErrorsByFileReport.Click
        PrintProjectErrorsByFile()
    End Sub

	''' <summary>
	''' Re-asserts top-level status every time the form is activated.
	''' </summary>
	Private Sub frmProjectResults_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
		Me.SetTopLevel(True)
	End Sub

    Private Sub mnuIntroduction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        vbtocs.ShowHelp(HelpTopic.Introduction)
    End Sub
    Private Sub mnuProgramFeatures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        vbtocs.ShowHelp(HelpTopic.Features)
    End Sub
    Private Sub mnuFaq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        vbtocs.ShowHelp(HelpTopic.Faq)
    End Sub
    Private Sub mnuReasonsToConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        vbtocs.ShowHelp(HelpTopic.TopTen)
    End Sub
    Private Sub mnuConvertProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        vbtocs.ShowHelp(HelpTopic.ConvertProject)
    End Sub
    Private Sub mnuConvertMultiple_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        vbtocs.ShowHelp(HelpTopic.ConvertMultipleProjects)
    End Sub
    Private Sub mnuConvertScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        vbtocs.ShowHelp(HelpTopic.ConvertScript)
    End Sub

    Private Sub mnuBuyProgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BuyProgram()
    End Sub
    Private Sub mnuUnlockProgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        UnlockProgram()
    End Sub

    ''' <summary>
    ''' In the Files view, the browser's selected id is used directly as a file id.
    ''' </summary>
    Private Function SelectedFileId() As Integer
        Return Me.UcResultsBrowser1.SelectedId
    End Function
    ''' <summary>
    ''' Returns Nothing when no row is selected, when there is no project, or when the lookup
    ''' throws. In the last case the exception is reported through HandleException first, so callers
    ''' only need to test for Nothing.
    ''' </summary>
    Private Function SelectedFile() As VBFile
        Try
            Dim id As Integer = Me.SelectedFileId
            If id = 0 Then Return Nothing
            If Project Is Nothing Then Return Nothing

            Return Project.FileForId(id)
        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Opens the details form for the selected file non-modally and silently ignores a missing
    ''' selection.
    ''' </summary>
    Private Sub mnuFileDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileDetails.Click
        Try
            Dim selectedVbFile As VBFile = SelectedFile()
            If selectedVbFile Is Nothing Then
            Else
                Dim f As New frmFileResults(selectedVbFile)
                f.Show()
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub mnuSideBySideReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSideBySideReport.Click
		' Passes whatever SelectedFile returns, which is Nothing when no file row is selected.
		PrintSideBySideCode(SelectedFile)
    End Sub

    ''' <summary>
    ''' The per-file report handlers send the current selection as the file id. They work when the
    ''' selected row belongs to a file list.
    ''' </summary>
    Private Sub mnuProblemsBySeverityReportForFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProblemsBySeverityReportForFile.Click
        PrintProblemsBySeverity(Project, SelectedFileId)
    End Sub

    Private Sub mnuProblemsByTypeReportForFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProblemsByTypeReportForFile.Click
        PrintProblemsByType(Project, SelectedFileId)
    End Sub

    Private Sub NotesBySeverityReportForFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotesBySeverityReportForFile.Click
        PrintNotesBySeverity(Project, SelectedFileId)
    End Sub

    Private Sub NotesByTypeReportForFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotesByTypeReportForFile.Click
        PrintNotesByType(Project, SelectedFileId)
    End Sub

    Private Sub ErrorsBySeverityReportForFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuErrorsBySeverityReportForFile.Click
        PrintCompilerErrorsBySeverity(Project, SelectedFileId)
    End Sub


    Private Sub ErrorsByCodeReportForFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuErrorsByCodeReportForFile.Click
        PrintCompilerErrorsByErrorCode(Project, SelectedFileId)
    End Sub

	Private Sub UcResultsBrowser1_DetailSelected(ByVal id As Integer) Handles UcResultsBrowser1.DetailSelected
		If m_View = InitialView.Files Then
			Dim vbf As New FileTable(id)
			If Not vbf.IsVBFile Then
			End If
		End If
	End Sub

	''' <summary>
	''' Unlike ConvertProject, this menu path shows the converting form non-modally and does not
	''' reopen a results form afterwards.
	''' </summary>
	Private Sub mnuConvertProjectToCSharp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConvertProjectToCSharp.Click
		Dim f As Form
		f = New frmConverting(Project)
		Me.Close()
		f.Show()
	End Sub
	''' <summary>
	''' Hands the project file name to the status-checking form and closes this one, so a fresh
	''' result comes from that form rather than from a refresh here.
	''' </summary>
	Private Sub RecheckProject()
		Dim f As Form
		f = New frmCheckingStatus(Project.FileName)
		Me.Close()
		f.Show()
	End Sub

	''' <summary>
	''' This form closes first, then the modal dialog blocks until conversion finishes. A new
	''' results form for the same project object then opens on the Files view, with panel counts
	''' rebuilt from the database.
	''' </summary>
	Private Sub ConvertProject()
		Dim f As New frmConverting(Project)
		Me.Close()
		f.ShowDialog()
		Dim results As New frmProjectResults(Project, InitialView.Files)
		results.Show()
	End Sub
	Private Sub mnuUseCommandLineInterface_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		vbtocs.ShowHelp(HelpTopic.UseCommandLine)
	End Sub

	''' <summary>
	''' Opens the options form non-modally. Any exception from creating or showing it is reported
	''' through HandleException instead of escaping the click handler.
	''' </summary>
	Private Sub mnuChangeConversionOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChangeConversionOptions.Click
		Try
			Dim f As Form = New frmOptions
			f.Show()
		Catch ex As System.Exception
			HandleException(ex)
		End Try
	End Sub

	''' <summary>
	''' Backing field for Project. It is set once by the constructor and read by nearly every
	''' handler.
	''' </summary>
	Private m_Project As VBProjectFile
	''' <summary>
	''' The view currently loaded into the browser. It is set by each Show method and read to route
	''' details, opening, printing and the Case Else report fallback.
	''' </summary>
	Private m_View As InitialView
End Class
