' Routes the form's toolbar, menu, list view and link label events to the form's own helper
' routines, so each handler is a thin call into one routine. The toolbar handler chooses its
' action by comparing the clicked button's caption text, while each menu handler is bound to one
' or more items through its Handles clause, and several items reach the same routine. Every report
' handler passes the current ProjectGroupId plus an enum value that picks how the report is
' grouped or ordered, and every help handler passes a HelpTopic value to ShowHelp. The Activated
' handler reloads the project group each time the form regains focus, and the Load handler sets
' the unlock item from IsTrialVersion once.
Imports vbtocs.CodeProject


Partial Public Class frmMultipleProjects
    Inherits System.Windows.Forms.Form

#Region "Toolbar & Menu Handlers"

    ''' <summary>
    ''' Dispatches on the button's caption rather than on the button object, so any caption edited
    ''' in the designer must be edited here too, or that button falls through to the Case Else
    ''' message.
    ''' </summary>
    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        Select Case e.Button.Text
            Case "Convert All Projects..."
                ConvertProjects()
            Case "Convert Selected Projects..."
                ConvertSelectedProjects()
            Case "Project Details..."
                OpenProjectDetails()
            ' This caption is assembled at run time from TargetLanguageName, so it matches only if
            ' the button's Text was built from the same value; with a value of "C#" the case would
            ' read "Open Converted C# Project...".
            Case "Open Converted " & TargetLanguageName & " Project..."
                OpenTargetProject()
            Case "Open Original VB.Net Project..."
                OpenVbProject()
            ' Reached for any caption not listed above, so a new toolbar button shows this message
            ' box until a case is added for it.
            Case Else
                MsgBox("Error Unhandled Button: " & e.Button.Text)
        End Select
    End Sub

    Private Sub mnuNewProjectList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewProjectList.Click
        NewProjectList()
    End Sub

    Private Sub mnuOpenProjectList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenProjectList.Click
        OpenProjectList()
    End Sub

    ''' <summary>
    ''' Goes through the same SaveProjectListAs routine as the Save As handler below, so both
    ''' actions behave identically.
    ''' </summary>
    Private Sub mnuSaveProjectList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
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

    ''' <summary>
    ''' The add, remove and convert items in this stretch reuse the same routines as the toolbar and
    ''' the second set of items further down, so a change to one action belongs in the routine and
    ''' not in the handlers.
    ''' </summary>
    Private Sub mnuAddProjectToList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddProjectToList.Click
        AddProject()
    End Sub

    Private Sub mnuAddProjectsInFolderAndSubfolders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddProjectsInFolderAndSubfolders.Click
        AddProjectsInFolderRecursively()
    End Sub

    Private Sub mnuAddProjectsFromSolution_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddProjectsFromSolution.Click
        AddProjectsInSolution()
    End Sub

    Private Sub mnuRemoveSelectedProjectsFromList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveSelectedProjectsFromList.Click
        RemoveSelectedProjects()
    End Sub

    Private Sub mnuConvertSelectedProjects_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConvertSelectedProjects.Click
        ConvertSelectedProjects()
    End Sub

    Private Sub mnuConvertAllProjects_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConvertAllProjects.Click
        ConvertProjects()
    End Sub

    ''' <summary>
    ''' Close raises the form's normal closing events, so any closing logic elsewhere in the class
    ''' still runs on Exit.
    ''' </summary>
    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Close()
    End Sub

    Private Sub mnuOpenProjectDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenProjectDetails.Click
        OpenProjectDetails()
    End Sub

    Private Sub mnuOpenCSharpProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenCSharpProject.Click
        OpenTargetProject()
    End Sub

    Private Sub mnuOpenVbProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenVbProject.Click
        OpenVbProject()
    End Sub

    ''' <summary>
    ''' Activated fires every time the form becomes the active window, not only on first show, so
    ''' returning from a details window or another application reloads the current group and
    ''' refreshes the list.
    ''' </summary>
    Private Sub frmMultipleProjects_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        BringToFront()
        LoadProjectGroup(ProjectGroupId, True)
    End Sub

    ''' <summary>
    ''' A second item that opens the same details view as mnuOpenProjectDetails and the list
    ''' double-click.
    ''' </summary>
    Private Sub mnuProjectDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProjectDetails.Click
        OpenProjectDetails()
    End Sub

    Private Sub mnuOpenConvertedCSharpProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenConvertedCSharpProject.Click
        OpenTargetProject()
    End Sub

    Private Sub mnuOpenOriginalVBProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenOriginalVBProject.Click
        OpenVbProject()
    End Sub

    Private Sub mnuAdd_Project_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAdd_Project.Click
        AddProject()
    End Sub

    Private Sub mnuAddProjectsInFolderAndItsSubfolders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddProjectsInFolderAndItsSubfolders.Click
        AddProjectsInFolderRecursively()
    End Sub

    Private Sub mnuAddProjectsFromASolution_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddProjectsFromASolution.Click
        AddProjectsInSolution()
    End Sub

    Private Sub mnuRemoveSelected_Projects_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveSelected_Projects.Click
        RemoveSelectedProjects()
    End Sub

    Private Sub mnuConvertedSelectedProjects_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConvertedSelectedProjects.Click
        ConvertSelectedProjects()
    End Sub

    ''' <summary>
    ''' Double-clicking a row opens details through the same routine as the menu items.
    ''' </summary>
    Private Sub lvProjects_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvProjects.DoubleClick
        OpenProjectDetails()
    End Sub

    ''' <summary>
    ''' Each report handler passes the group currently shown on the form; only the report type value
    ''' differs between them, e.g. ByLinesOfCode here versus ByProjectName above.
    ''' </summary>
    Private Sub mnuProjectListSummaryByProjectReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProjectListSummaryByProjectReport.Click
        PrintProjectsInGroup(ProjectGroupId, ProjectReportType.ByProjectName)
    End Sub

    Private Sub mnuProjectListSummaryByStatusReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProjectListSummaryByStatusReport.Click
        PrintProjectsInGroup(ProjectGroupId, ProjectReportType.ByProjectStatus)
    End Sub

    Private Sub mnuAllProjectsByLinesOfCodeReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAllProjectsByLinesOfCodeReport.Click
        PrintProjectsInGroup(ProjectGroupId, ProjectReportType.ByLinesOfCode)
    End Sub

    Private Sub mnuAllProjectsInListByProblemsReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAllProjectsInListByProblemsReport.Click
        PrintProjectsInGroup(ProjectGroupId, ProjectReportType.ByNbrProblems)
    End Sub

    Private Sub mnuAllProjectsByNotesReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAllProjectsByNotesReport.Click
        PrintProjectsInGroup(ProjectGroupId, ProjectReportType.ByNbrNotes)
    End Sub

    Private Sub mnuAllProjectsInListByErrorsReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAllProjectsInListByErrorsReport.Click
        PrintProjectsInGroup(ProjectGroupId, ProjectReportType.ByNbrErrors)
    End Sub

    Private Sub mnuAllProjectsInListByTimeReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAllProjectsInListByTimeReport.Click
        PrintProjectsInGroup(ProjectGroupId, ProjectReportType.ByConversionTime)
    End Sub

    ''' <summary>
    ''' The Handles clause, not the method name, decides which item this answers; it is wired to
    ''' mnuConversionNotesBySeverityReport.
    ''' </summary>
    Private Sub mnuConversionNotesBySeverity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConversionNotesBySeverityReport.Click
        PrintGroupNotes(ProjectGroupId, GroupNotesReportType.BySeverity)
    End Sub

    Private Sub mnuConversionNotesByTypeReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConversionNotesByTypeReport.Click
        PrintGroupNotes(ProjectGroupId, GroupNotesReportType.ByType)
    End Sub

    Private Sub mnuConversionNotesByProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConversionNotesByProject.Click
        PrintGroupNotes(ProjectGroupId, GroupNotesReportType.ByProjectName)
    End Sub

    ''' <summary>
    ''' Problem reports use their own GroupProblemsReportType enum, separate from the notes and
    ''' errors enums, so each family has its own set of orderings.
    ''' </summary>
    Private Sub mnuProblemsByProjectReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProblemsByProjectReport.Click
        PrintGroupProblems(ProjectGroupId, GroupProblemsReportType.ByProjectName)
    End Sub

    Private Sub mnuProblemsBySeverityReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProblemsBySeverityReport.Click
        PrintGroupProblems(ProjectGroupId, GroupProblemsReportType.BySeverity)
    End Sub

    Private Sub mnuProblemsByTypeReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProblemsByTypeReport.Click
        PrintGroupProblems(ProjectGroupId, GroupProblemsReportType.ByType)
    End Sub

    ''' <summary>
    ''' Error reports add a ByErrorCode ordering that the notes and problems families do not offer.
    ''' </summary>
    Private Sub mnuErrorsByProjectReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuErrorsByProjectReport.Click
        PrintGroupErrors(ProjectGroupId, GroupErrorsReportType.ByProjectName)
    End Sub

    Private Sub mnuErrorsBySeverityReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuErrorsBySeverityReport.Click
        PrintGroupErrors(ProjectGroupId, GroupErrorsReportType.BySeverity)
    End Sub

    Private Sub mnuErrorsByErrorCodeReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuErrorsByErrorCodeReport.Click
        PrintGroupErrors(ProjectGroupId, GroupErrorsReportType.ByErrorCode)
    End Sub

    ''' <summary>
    ''' Runs once when the form is first loaded, so the unlock item's state reflects IsTrialVersion
    ''' at that moment and is not rechecked on later activations.
    ''' </summary>
    Private Sub frmMultipleProjects_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not IsTrialVersion Then
            mnuUnlockProgram.Enabled = False
        Else
            mnuUnlockProgram.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Each help item maps to one HelpTopic value; adding a topic needs both a new enum member and
    ''' a handler like these.
    ''' </summary>
    Private Sub mnuIntroduction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIntroduction.Click
        ShowHelp(HelpTopic.Introduction)
    End Sub

    Private Sub mnuProgramFeatures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProgramFeatures.Click
        ShowHelp(HelpTopic.Features)
    End Sub

    Private Sub mnuFaq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFaq.Click
        ShowHelp(HelpTopic.Faq)
    End Sub

    Private Sub mnuReasonsToConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReasonsToConvert.Click
        ShowHelp(HelpTopic.TopTen)
    End Sub

    Private Sub mnuConvertProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConvertProject.Click
        ShowHelp(HelpTopic.ConvertProject)
    End Sub

    Private Sub mnuConvertMultiple_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConvertMultiple.Click
        ShowHelp(HelpTopic.ConvertMultipleProjects)
    End Sub

    Private Sub mnuConvertScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConvertScript.Click
        ShowHelp(HelpTopic.ConvertScript)
    End Sub


    ''' <summary>
    ''' Buying and unlocking are separate routines; only the unlock item's enabled state depends on
    ''' IsTrialVersion in the Load handler.
    ''' </summary>
    Private Sub mnuBuyProgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBuyProgram.Click
        BuyProgram()
    End Sub

    Private Sub mnuUnlockProgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUnlockProgram.Click
        UnlockProgram()
    End Sub


#End Region


    ''' <summary>
    ''' Every change of selection rewrites the status bar panel with SelectedProjectFileName, so the
    ''' panel always follows the list's current selection.
    ''' </summary>
    Private Sub lvProjects_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvProjects.SelectedIndexChanged
        sbpPathName.Text = SelectedProjectFileName()
    End Sub

    ''' <summary>
    ''' The link label and mnuAddProjectsFromFolder both call AddProjectsInFolderOnly, which is a
    ''' separate routine from AddProjectsInFolderRecursively used by the folder-and-subfolders
    ''' items.
    ''' </summary>
    Private Sub llAddProjectsInAFolder_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llAddProjectsInAFolder.LinkClicked
        AddProjectsInFolderOnly()
    End Sub

    Private Sub mnuAddProjectsFromFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddProjectsFromFolder.Click
        AddProjectsInFolderOnly()
    End Sub

    Private Sub mnuUseCommandLineInterface_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUseCommandLineInterface.Click
        ShowHelp(HelpTopic.UseCommandLine)
    End Sub

    ''' <summary>
    ''' Solution rebuild and VB project rebuild are separate routines started by separate items.
    ''' </summary>
    Private Sub mnuRebuildSolutions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRebuildSolutions.Click
        RebuildSolutions()
    End Sub

    Private Sub mnuRebuidVBProjects_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRebuidVBProjects.Click
        RebuildVBProjects()
    End Sub

    ''' <summary>
    ''' ColumnSorted is raised by lvProjects with no arguments; SetColors runs after every column
    ''' sort so row coloring is reapplied once the rows are in their new order.
    ''' </summary>
    Private Sub lvProjects_ColumnSorted() Handles lvProjects.ColumnSorted
        SetColors()
    End Sub

End Class
