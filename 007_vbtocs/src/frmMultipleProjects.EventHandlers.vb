#Region "Imports statements"
Imports System.Drawing.Printing
Imports vbtocsdll
Imports vbtocsdll.ModMain
Imports vbtocsdll.ModCSharp
Imports VbWindowsUI.ModListView
Imports VbWindowsUI.ModShell
Imports DAReport.ReportEngine
Imports VbWindowsUI.clsFileList
Imports VbWindowsUI.ModTreeView

#End Region

Partial Public Class frmMultipleProjects
    Inherits System.Windows.Forms.Form

#Region "Converted ByVal Arguments"
#End Region

#Region "Fix Statements"
#End Region

#Region "End Statements"
#End Region

#Region "Event Handlers Section"

    ''' <summary>
    ''' Buttons are matched by their caption text, so renaming a toolbar button in the designer
    ''' sends it to the Case Else message unless the matching Case string changes too.
    ''' </summary>
    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        ' Select Case compares the caption with each Case in turn and runs only the first match,
        ' so two buttons with the same caption would both end up in the first matching branch.
        Select Case e.Button.Text
            Case "Convert All Projects..."
                ' The toolbar and the menu handlers further down call the same ConvertProjects and
                ' ConvertSelectedProjects routines, so a change to either routine affects every
                ' entry point at once.
                ConvertProjects()
            Case "Convert Selected Projects..."
                ConvertSelectedProjects()
            Case "Project Details..."
                ' Project Details can also be reached by double-clicking lvProjects and from
                ' mnuOpenProjectDetails_Click and mnuProjectDetails_Click, and all of them call
                ' OpenProjectDetails.
                OpenProjectDetails()
            ' This caption is built at run time from TargetLanguageName, so the button's text must
            ' equal this exact concatenation, spaces included.
            Case "Open Converted " & TargetLanguageName & " Project..."
                ' Unlike the fixed strings, this Case expression is evaluated when the Select
                ' runs, so it uses the current TargetLanguageName; for example, with a value of C#
                ' the button must read "Open Converted C# Project..." exactly.
                OpenTargetProject()
            Case "Open Original VB.Net Project..."
                ' This caption is a fixed string, so it does not change with TargetLanguageName.
                OpenVbProject()
            Case Else
                ' Reaching here means a button caption matches none of the cases above.
                MsgBox("Error Unhandled Button: " & e.Button.Text)
        End Select

    End Sub

    ''' <summary>
    ''' The File menu items below only forward to the list operations, so the menu, toolbar and
    ''' links share one code path for each action.
    ''' </summary>
    Private Sub mnuNewProjectList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewProjectList.Click
        ' Each handler here ignores sender and e and does nothing but call a shared routine, so a
        ' change in behaviour belongs in the called routine and not in the handler.
        NewProjectList()
    End Sub

    ''' <summary>
    ''' OpenProjectList is reached only through this menu item in the code shown.
    ''' </summary>
    Private Sub mnuOpenProjectList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenProjectList.Click
        OpenProjectList()
    End Sub

    Private Sub mnuSaveProjectList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' This item and Save As below both call SaveProjectListAs, so the two behave the same way.
        SaveProjectListAs()
    End Sub

    Private Sub mnuSaveProjectListAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveProjectListAs.Click
        SaveProjectListAs()
    End Sub

    Private Sub mnuRenameProjectList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRenameProjectList.Click
        RenameProjectList()
    End Sub

    Private Sub mnuDeleteProjectList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteProjectList.Click
        DeleteProjectList()
    End Sub

    Private Sub mnuAddProjectToList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddProjectToList.Click
        ' mnuAdd_Project_Click further down also calls AddProject, so both menu items add a
        ' project the same way.
        AddProject()
    End Sub

    Private Sub mnuAddProjectsInFolderAndSubfolders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddProjectsInFolderAndSubfolders.Click
        ' The recursive folder add is separate from AddProjectsInFolderOnly, which the link label
        ' and mnuAddProjectsFromFolder share near the end of the class.
        AddProjectsInFolderRecursively()
    End Sub

    Private Sub mnuAddProjectsFromSolution_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddProjectsFromSolution.Click
        AddProjectsInSolution()
    End Sub

    ''' <summary>
    ''' mnuRemoveSelected_Projects_Click further down calls RemoveSelectedProjects as well.
    ''' </summary>
    Private Sub mnuRemoveSelectedProjectsFromList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveSelectedProjectsFromList.Click
        RemoveSelectedProjects()
    End Sub

    Private Sub mnuConvertSelectedProjects_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConvertSelectedProjects.Click
        ' This item, the toolbar's Convert Selected button and mnuConvertedSelectedProjects_Click
        ' all call ConvertSelectedProjects.
        ConvertSelectedProjects()
    End Sub

    Private Sub mnuConvertAllProjects_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConvertAllProjects.Click
        ConvertProjects()
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        ' Me.Close raises the form's closing events before the window goes away, so any close-time
        ' handling elsewhere in the form still runs.
        Me.Close()
    End Sub

    Private Sub mnuOpenProjectDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenProjectDetails.Click
        OpenProjectDetails()
    End Sub

    Private Sub mnuOpenCSharpProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenCSharpProject.Click
        ' The menu name mentions CSharp, but it calls OpenTargetProject, the same routine the
        ' toolbar reaches through the caption built from TargetLanguageName.
        OpenTargetProject()
    End Sub

    Private Sub mnuOpenVbProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenVbProject.Click
        ' OpenVbProject has three callers: the toolbar case, this item and
        ' mnuOpenOriginalVBProject_Click.
        OpenVbProject()
    End Sub

    ''' <summary>
    ''' Activated fires every time the form regains focus, including after dialogs it opens are
    ''' closed. The project group is therefore reloaded on each activation, so keep LoadProjectGroup
    ''' fast enough to run that often.
    ''' </summary>
    Private Sub frmMultipleProjects_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' BringToFront runs before the reload, so the window is on top while the list is rebuilt.
        Me.BringToFront()
        ' The current ProjectGroupId is passed back in, so this refreshes the group already on
        ' screen instead of switching to another one, and changes made in dialogs opened from this
        ' form show up once focus returns.
        LoadProjectGroup(ProjectGroupId, True)
    End Sub

    Private Sub mnuProjectDetails_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        OpenProjectDetails()
    End Sub

    Private Sub mnuOpenConvertedCSharpProject_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        OpenTargetProject()
    End Sub

    Private Sub mnuOpenOriginalVBProject_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        OpenVbProject()
    End Sub

    Private Sub mnuAdd_Project_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAdd_Project.Click
        AddProject()

    End Sub

    Private Sub mnuAddProjectsInFolderAndItsSubfolders_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        AddProjectsInFolderRecursively()
    End Sub

    Private Sub mnuAddProjectsFromASolution_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        AddProjectsInSolution()
    End Sub

    Private Sub mnuRemoveSelected_Projects_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        RemoveSelectedProjects()
    End Sub

    Private Sub mnuConvertedSelectedProjects_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ConvertSelectedProjects()
    End Sub

    ''' <summary>
    ''' Double-clicking a row is a shortcut for Project Details and acts on the current selection.
    ''' </summary>
    Private Sub lvProjects_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvProjects.DoubleClick
        OpenProjectDetails()
    End Sub


    ''' <summary>
    ''' Every report covers the group currently loaded (ProjectGroupId) and differs only in the sort
    ''' or grouping enum passed.
    ''' </summary>
    Private Sub mnuProjectListSummaryByProjectReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' To add a project report, add a ProjectReportType value and a handler like these that
        ' passes it along with ProjectGroupId.
        PrintProjectsInGroup(ProjectGroupId, ProjectReportType.ByProjectName)
    End Sub

    Private Sub mnuProjectListSummaryByStatusReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PrintProjectsInGroup(ProjectGroupId, ProjectReportType.ByProjectStatus)
    End Sub

    Private Sub mnuAllProjectsByLinesOfCodeReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PrintProjectsInGroup(ProjectGroupId, ProjectReportType.ByLinesOfCode)
    End Sub


    Private Sub mnuAllProjectsInListByProblemsReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PrintProjectsInGroup(ProjectGroupId, ProjectReportType.ByNbrProblems)
    End Sub

    Private Sub mnuAllProjectsByNotesReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PrintProjectsInGroup(ProjectGroupId, ProjectReportType.ByNbrNotes)
    End Sub

    Private Sub mnuAllProjectsInListByErrorsReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PrintProjectsInGroup(ProjectGroupId, ProjectReportType.ByNbrErrors)
    End Sub

    Private Sub mnuAllProjectsInListByTimeReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PrintProjectsInGroup(ProjectGroupId, ProjectReportType.ByConversionTime)
    End Sub

    ''' <summary>
    ''' Notes, problems and errors reports go through separate print routines, each with its own
    ''' grouping enum.
    ''' </summary>
    Private Sub mnuConversionNotesBySeverity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' These handlers do no checking of their own, so whatever ProjectGroupId holds, including
        ' when no group is loaded, goes straight to the print routine.
        PrintGroupNotes(ProjectGroupId, GroupNotesReportType.BySeverity)
    End Sub

    Private Sub mnuConversionNotesByTypeReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PrintGroupNotes(ProjectGroupId, GroupNotesReportType.ByType)
    End Sub

    Private Sub mnuConversionNotesByProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PrintGroupNotes(ProjectGroupId, GroupNotesReportType.ByProjectName)
    End Sub

    Private Sub mnuProblemsByProjectReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Problem reports group by project, severity or type, while the error reports below offer
        ' error code in place of type.
        PrintGroupProblems(ProjectGroupId, GroupProblemsReportType.ByProjectName)
    End Sub

    Private Sub mnuProblemsBySeverityReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PrintGroupProblems(ProjectGroupId, GroupProblemsReportType.BySeverity)
    End Sub

    Private Sub mnuProblemsByTypeReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PrintGroupProblems(ProjectGroupId, GroupProblemsReportType.ByType)
    End Sub

    Private Sub mnuErrorsByProjectReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PrintGroupErrors(ProjectGroupId, GroupErrorsReportType.ByProjectName)
    End Sub

    Private Sub mnuErrorsBySeverityReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PrintGroupErrors(ProjectGroupId, GroupErrorsReportType.BySeverity)
    End Sub

    Private Sub mnuErrorsByErrorCodeReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PrintGroupErrors(ProjectGroupId, GroupErrorsReportType.ByErrorCode)
    End Sub


    ''' <summary>
    ''' The unlock command is offered only while running as a trial. The state is read once at load,
    ''' so the menu does not change later during the session.
    ''' </summary>
    Private Sub frmMultipleProjects_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If IsTrialVersion Then
            mnuUnlockProgram.Enabled = True
        Else
            mnuUnlockProgram.Enabled = False
        End If
    End Sub

    Private Sub mnuIntroduction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Each help item maps to exactly one HelpTopic value, and ShowHelp decides how that topic
        ' is shown; the Call keyword is optional syntax and does not change the result.
        Call ShowHelp(HelpTopic.Introduction)
    End Sub

    Private Sub mnuProgramFeatures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call ShowHelp(HelpTopic.Features)
    End Sub

    Private Sub mnuFaq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call ShowHelp(HelpTopic.Faq)
    End Sub

    Private Sub mnuReasonsToConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call ShowHelp(HelpTopic.TopTen)

    End Sub

    Private Sub mnuConvertProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call ShowHelp(HelpTopic.ConvertProject)

    End Sub

    Private Sub mnuConvertMultiple_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call ShowHelp(HelpTopic.ConvertMultipleProjects)
    End Sub

    Private Sub mnuConvertScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call ShowHelp(HelpTopic.ConvertScript)
    End Sub

    Private Sub mnuBuyProgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' BuyProgram and UnlockProgram are reached only from these menu items in this class.
        BuyProgram()
    End Sub

    Private Sub mnuUnlockProgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUnlockProgram.Click
        UnlockProgram()
    End Sub

    ''' <summary>
    ''' The status bar shows the file name of the selected project and is refreshed whenever the
    ''' selection changes.
    ''' </summary>
    Private Sub lvProjects_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvProjects.SelectedIndexChanged
        ' SelectedIndexChanged also fires when the selection is cleared, so the panel shows
        ' whatever SelectedProjectFileName returns when nothing is selected.
        Me.sbpPathName.Text = SelectedProjectFileName()
    End Sub

    Private Sub llAddProjectsInAFolder_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llAddProjectsInAFolder.LinkClicked
        ' The link label and mnuAddProjectsFromFolder share AddProjectsInFolderOnly, so both add
        ' projects from a single folder the same way.
        AddProjectsInFolderOnly()
    End Sub

    Private Sub mnuAddProjectsFromFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddProjectsFromFolder.Click
        AddProjectsInFolderOnly()
    End Sub

    Private Sub mnuUseCommandLineInterface_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUseCommandLineInterface.Click
        Call ShowHelp(HelpTopic.UseCommandLine)
    End Sub

#End Region

    Private Sub mnuRebuildSolutions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRebuildSolutions.Click
        ' These rebuild handlers sit outside the event handler region but are wired the same way,
        ' through Handles clauses on the menu items.
        RebuildSolutions()
    End Sub

    Private Sub mnuRebuidVBProjects_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRebuidVBProjects.Click
        RebuildVBProjects()

    End Sub

    ''' <summary>
    ''' Sorting reorders the rows, so SetColors runs again after every column sort.
    ''' </summary>
    Private Sub lvProjects_ColumnSorted() Handles lvProjects.ColumnSorted
        ' ColumnSorted passes no arguments, so this handler declares none; SetColors has to run
        ' after the sort is done so that the colours follow the new row order.
        SetColors()
    End Sub

#Region "Property Section"

#End Region

End Class
