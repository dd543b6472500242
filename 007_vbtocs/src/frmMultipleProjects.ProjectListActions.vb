' Keeps a saved, database-backed list of VB.NET projects (a project group) on screen and lets the
' user edit, convert and open its entries. LoadId fixes ProjectGroupId and the title.
' LoadProjectGroup then reads the group's rows into lvProjects, appends a percent-converted column
' and colours each row by status. Add and convert actions write through database calls keyed by
' ProjectGroupId and then call LoadProjectGroup again, so the view is rebuilt from stored rows.
' Remove actions delete rows and list items in place instead. The rebuild routines walk folder
' trees and run Visual Studio from the command line, counting launches in the m_SolutionsBuilt and
' m_VbProjectsBuilt fields.
#Region "Imports"

Imports System.Data.OleDb
Imports System.IO
Imports vbtocsdll
Imports vbtocsdll.ModDatabase
Imports vbtocsdll.ModMain

#End Region

Partial Public Class frmMultipleProjects
    Inherits System.Windows.Forms.Form

#Region "Data"
#End Region 'Data

#Region "Controls"
#End Region 'Controls

#Region "New"

    ''' <summary>
    ''' Chains to the parameterless constructor first so the designer controls exist before LoadId
    ''' fills lvProjects and sets the title. It then passes the open-target toolbar button and the
    ''' two target-line columns to SetLanguageName.
    ''' </summary>
    Public Sub New(ByVal id As Integer)
        Me.New()
        LoadId(id)
        SetLanguageName(tbbOpenCSharpProject)
        SetLanguageName(chCsLines)
        SetLanguageName(chCsLinesInError)
    End Sub

    ''' <summary>
    ''' Stores the id before looking up the row, so ProjectGroupId holds the new id even when no
    ''' ProjectGroup row is found. In that case the title and list keep their previous contents.
    ''' </summary>
    Private Sub LoadId(ByVal id As Integer)
        ProjectGroupId = id
        Dim applicationTable As Hashtable = GetRow("ProjectGroup", id)
        If applicationTable Is Nothing Then Exit Sub
        m_Name = CType(applicationTable("Name"), String)
        Me.Text = "Project List - " & m_Name
        LoadProjectGroup(id)
    End Sub
#End Region 'New

#Region "Properties"
    ''' <summary>
    ''' Key passed to every group-level database call in this form. Changing it makes later adds,
    ''' removes and conversions act on another group.
    ''' </summary>
    Public Property ProjectGroupId() As Integer
        Get
            ProjectGroupId = m_ProjectGroupId
        End Get

        Set(ByVal Value As Integer)
            m_ProjectGroupId = Value
        End Set
    End Property
#End Region 'Properties

#Region "Load"
    ' Sub to Load the Project List from the Database  
    Private Sub LoadProjectGroup(ByVal groupId As Integer, Optional ByVal refresh As Boolean = False)
        ' The cursor is restored on both the normal path and the error path. On an error the list
        ' may be only partly filled.
        Try
            MouseBusy()
            Dim arrProjects As ArrayList = GetProjectsInProjectGroup(groupId)
            lvProjects.Load(arrProjects, "", refresh)
            Dim item As ListViewItem
            For Each item In lvProjects.Items
                Dim total As Integer
                Dim nbrConverted As Integer
                Dim fract As Double
                ' Sub-item 5 is read as the converted count and sub-item 3 as the total. A percent
                ' cell is appended only when both parse as numbers. For example, 45 of 60 gives
                ' 0.75, shown as "75.00%". A total of 0 counts as fully converted, giving
                ' "100.00%".
                If IsNumeric(item.SubItems(5).Text) AndAlso IsNumeric(item.SubItems(3).Text) Then
                    nbrConverted = CType(item.SubItems(5).Text, Integer)
                    total = CType(item.SubItems(3).Text, Integer)
                    If total = 0 Then
                        fract = 1
                    Else
                        fract = (CType(nbrConverted, Double) / CType(total, Double))
                    End If
                    item.SubItems.Add(FormatPercent(fract, 2))
                End If
            Next
            ' Counting and colouring run after the percent loop because both read the items that
            ' lvProjects.Load just produced.
            CountProjects()
            SetColors()
            MouseNormal()
        Catch ex As Exception
            HandleException(ex)
            MouseNormal()
        End Try
    End Sub

    ''' <summary>
    ''' Colours are matched on the item's main text, which holds the status wording. Both "Can't
    ''' Convert" and "Trial Limit Exceeded" use salmon. Any status not listed keeps its current
    ''' background.
    ''' </summary>
    Private Sub SetColors()
        Dim item As ListViewItem
        For Each item In lvProjects.Items
            Select Case item.Text
                Case "Not Converted Yet"
                    item.BackColor = Color.White
                Case "Can't Convert"
                    item.BackColor = Color.Salmon
                Case "Converted Successfully"
                    item.BackColor = Color.LightGreen
                Case "Converted With Errors"
                    item.BackColor = Color.Yellow
                Case "Trial Limit Exceeded"
                    item.BackColor = Color.Salmon
            End Select
        Next
    End Sub

    Private Sub CountProjects()
        Me.sbpNbrProjects.Text = lvProjects.Items.Count.ToString() & " Projects in List"
    End Sub

    ''' <summary>
    ''' Refresh repaints the status bar at once, so the message shows even while the UI thread stays
    ''' busy.
    ''' </summary>
    Private Sub UpdateStatus(ByVal msg As String)
        Me.sbMain.Text = msg
        Me.sbMain.Refresh()
    End Sub
#End Region 'Load

#Region "Add"

    Private Sub llAddProject_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llAddProject.LinkClicked
        AddProject()
    End Sub

    ''' <summary>
    ''' A cancelled dialog leaves FileNames empty, which ends the sub before any database work. Each
    ''' chosen file goes through the duplicate check in AddProjectToDatabase.
    ''' </summary>
    Private Sub AddProject()
        Try
            Me.ofdProject.Title = "Add VB.Net Project to Project List"
            Me.ofdProject.multiselect = True
            Me.ofdProject.ShowDialog()
            If Me.ofdProject.FileNames.Length = 0 Then Exit Sub
            Dim fName As String
            For Each fName In Me.ofdProject.FileNames
                AddProjectToDatabase(fName)
            Next
            LoadProjectGroup(ProjectGroupId)
            CountProjects()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub AddProjectToDatabase(ByVal fileName As String)
        ' Skips a file that is already in this group, so adding the same path twice leaves a
        ' single row.
        If GetProjectGroupProject(ProjectGroupId, fileName) IsNot Nothing Then Exit Sub
        sbpPathName.Text = "Adding " & fileName
        Dim groupProjectId As Integer = InsertProjectGroupProject(ProjectGroupId, fileName)
    End Sub

    ''' <summary>
    ''' Searches only the chosen folder itself, not its subfolders. An empty selected path ends the
    ''' sub before the cursor changes.
    ''' </summary>
    Private Sub AddProjectsInFolderOnly()
        Try
            Me.fbdProjects.ShowDialog()
            If Me.fbdProjects.SelectedPath = "" Then Exit Sub
            MouseBusy()
            Dim fName As String
            For Each fName In Directory.GetFiles(Me.fbdProjects.SelectedPath, "*.vbproj")
                AddProjectToDatabase(fName)
            Next
            LoadProjectGroup(ProjectGroupId)
            CountProjects()
            sbpPathName.Text = ""
            MouseNormal()
        Catch ex As Exception
            HandleException(ex)
            MouseNormal()
        End Try
    End Sub

    Private Sub llAddProjectsInFolderAndSubfolders_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llAddProjectsInFolderAndSubfolders.LinkClicked
        AddProjectsInFolderRecursively()
    End Sub

    ''' <summary>
    ''' On failure the list is reloaded anyway. Projects inserted before the exception are already
    ''' stored, so they still appear.
    ''' </summary>
    Private Sub AddProjectsInFolderRecursively()
        Try
            Me.fbdProjects.ShowDialog()
            If Me.fbdProjects.SelectedPath = "" Then Exit Sub
            MouseBusy()
            Dim nbrBefore As Integer = lvProjects.Items.Count
            AddProjectsInFolder(Me.fbdProjects.SelectedPath)
            LoadProjectGroup(ProjectGroupId)
            CountProjects()
            sbpPathName.Text = ""
            MouseNormal()
        Catch ex As Exception
            HandleException(ex)
            LoadProjectGroup(ProjectGroupId)
            MouseNormal()
        End Try
    End Sub

    ''' <summary>
    ''' Walks depth-first: first the project files directly in this folder, then each subfolder in
    ''' turn. An unreadable folder throws, which stops the walk and lands in the caller's handler.
    ''' </summary>
    Private Sub AddProjectsInFolder(ByVal path As String)
        Dim fName As String
        For Each fName In Directory.GetFiles(path, "*.vbproj")
            AddProjectToDatabase(fName)
        Next
        Dim dName As String
        For Each dName In Directory.GetDirectories(path)
            AddProjectsInFolder(dName)
        Next
    End Sub

    Private Sub llAddProjectsInSolution_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llAddProjectsInSolution.LinkClicked
        AddProjectsInSolution()
    End Sub

    ''' <summary>
    ''' Parses every chosen solution and adds only the definitions that report IsVBProject, using
    ''' their project file path. Other project types in the same solution are ignored.
    ''' </summary>
    Private Sub AddProjectsInSolution()
        Try
            With Me.ofdSolution
                .Title = "Add VB.Net Project to Project List"
                .multiselect = True
                .ShowDialog()
                If .FileNames.Length = 0 Then Exit Sub
            End With
            MouseBusy()
            Dim fName As String
            For Each fName In Me.ofdSolution.FileNames

                Dim solution As New SolutionFile(fName)
                Dim definition As ProjectDefinition
                For Each definition In solution.ProjectDefinitions
                    If definition.IsVBProject Then
                        AddProjectToDatabase(definition.ProjectFileName)
                    End If
                Next
            Next
            LoadProjectGroup(ProjectGroupId)
            CountProjects()
            sbpPathName.Text = ""
            MouseNormal()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
#End Region 'Add

#Region "Remove"

    Private Sub llRemoveSelectedProjects_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llRemoveSelectedProjects.LinkClicked
        RemoveSelectedProjects()
    End Sub
 
    ''' <summary>
    ''' Each selected row's database entry is deleted by its Tag, which holds the project id, before
    ''' the item itself is removed. The list is updated in place instead of being reloaded.
    ''' </summary>
    Private Sub RemoveSelectedProjects()
        Try
            MouseBusy()
            Dim item As ListViewItem
            For Each item In lvProjects.SelectedItems
                sbpPathName.Text = "Removing Project " & item.Text
                DeleteProjectGroupProject(ProjectGroupId, item.Tag)
                item.Remove()
            Next
            lvProjects.Refresh()
            CountProjects()
            sbpPathName.Text = ""
            MouseNormal()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub llClearProjectList_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llClearProjectList.LinkClicked
        ClearList()
    End Sub
 
    ''' <summary>
    ''' Nothing is deleted unless the user answers Yes. The status text here shows sub-item 1,
    ''' whereas single removal shows the item's main text.
    ''' </summary>
    Private Sub ClearList()
        Try
            If MsgBox("Are You Sure You Want to Clear the List of Projects?", MsgBoxStyle.YesNo, "Confirm Clear Project List") = MsgBoxResult.No Then Exit Sub
            MouseBusy()
            Dim item As ListViewItem
            For Each item In lvProjects.Items
                sbpPathName.Text = "Removing Project " & item.SubItems(1).Text
                DeleteProjectGroupProject(ProjectGroupId, item.Tag)
                item.Remove()
            Next
            CountProjects()
            sbpPathName.Text = ""
            MouseNormal()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
#End Region 'Remove

#Region "View"

    ''' <summary>
    ''' Returns 0 when nothing is selected or the Tag cannot be converted. Callers treat 0 as "no
    ''' project".
    ''' </summary>
    Private Function SelectedProjectId() As Integer
        Try
            Dim item As ListViewItem = lvProjects.SelectedItem()
            If item Is Nothing Then Return 0
            Return CType(item.Tag, Integer)
        Catch ex As Exception
            HandleException(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Collects the Tag id of every selected row. On an error it returns the ids gathered so far,
    ''' which may be an empty list.
    ''' </summary>
    Private Function SelectedProjectIds() As ArrayList
        Dim ids As New ArrayList
        Try
            Dim item As ListViewItem
            For Each item In lvProjects.SelectedItems
                ids.Add(CType(item.Tag, Integer))
            Next
            Return ids
        Catch ex As Exception
            HandleException(ex)
            Return ids
        End Try
    End Function
    'Sub to Get the Path of the Selected project. If no ProjectFilePath is Selected, then 
    ' Function returns a Blank String
    Private Function SelectedProjectFileName() As String
        ' The project's Name column is used as its file path. The path is trimmed because the
        ' stored value may carry padding.
        Try
            Dim id As Integer = SelectedProjectId()
            If id = 0 Then Return ""
            Dim project As New ProjectTable(id)
            Return project.Name.Trim
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' With no selection the name is blank, so File.Exists fails and the not-found message appears
    ''' with an empty name. Process.Start opens the file with its associated program.
    ''' </summary>
    Private Sub OpenVbProject()
        Dim fileName As String = ""
        Try
            fileName = SelectedProjectFileName()
            If Not File.Exists(fileName) Then
                MsgBox("The VB.Net Project File " & fileName & " Doesn't Exist.", MsgBoxStyle.Exclamation, "Project File Not Found")
                Exit Sub
            End If
            Process.Start(fileName)
        Catch ex As Exception
            HandleException(ex)
            MsgBox("Error Opening VB.Net Project: " & fileName, MsgBoxStyle.Exclamation, program)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the target project path from the Project row for the selected id.
    ''' </summary>
    Private Sub OpenTargetProject()
        Dim fileName As String = ""
        Try
            Dim id As Integer = SelectedProjectId()
            If id = 0 Then Exit Sub
            Dim project As Hashtable = GetRow("Project", id)

            ' A missing row, missing column or null value throws here. The inner handler turns
            ' that into a blank name, which means "not converted yet".
            Try
                fileName = CType(Trim(CStr(project("TargetProjectName"))), String)
            Catch
                fileName = ""
            End Try

            If fileName = "" Then
                MsgBox("Project has not been Converted to " & TargetLanguageName & " Yet.", MsgBoxStyle.OkOnly, "Project Not Converted")
                Exit Sub
            End If

            If Not File.Exists(fileName) Then
                MsgBox("The " & TargetLanguageName & " Project File " & fileName & " Doesn't Exist. Project File Cannot be Opened.", MsgBoxStyle.Exclamation, "Project File Not Found")
                Exit Sub
            End If
            Process.Start(fileName)

        Catch ex As Exception
            HandleException(ex)
            MsgBox("Error Opening " & TargetLanguageName & " Project: " & fileName, MsgBoxStyle.Exclamation, program)
        End Try
    End Sub
    'Sub to Open the Details of the Selected Project
    Private Sub OpenProjectDetails()
        ' A converted project opens the results window on its Files view. Otherwise it opens on
        ' the Problems view. The window is given the project's file name, not its id.
        Try
            MouseBusy()
            Dim item As ListViewItem = lvProjects.SelectedItem()
            If item Is Nothing Then
                MouseNormal()
                Exit Sub
            End If
            Dim projectId As Integer = CType(item.Tag, Integer)
            Dim project As New ProjectTable(projectId)
            Dim vbName As String = project.Name.Trim
            If vbName = "" Then Exit Sub

            If project.ProjectStatus.IsConverted = True Then
                Dim frm As New frmProjectResults(vbName, InitialView.Files)
                frm.Show()
            Else
                Dim frm As New frmProjectResults(vbName, InitialView.Problems)
                frm.Show()
            End If
            MouseNormal()
        Catch ex As Exception
            HandleException(ex)
            MouseNormal()
        End Try
    End Sub

#End Region 'View

#Region "Convert"

    Private Sub llConvertAllProjects_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lLConvertAllProjects.LinkClicked
        ConvertProjects()
    End Sub

    ''' <summary>
    ''' The conversion dialog is modal, so the reload runs only after it returns. The reload shows
    ''' the updated statuses, percentages and colours.
    ''' </summary>
    Private Sub ConvertProjects()
        Dim frm As New frmConvertingMultipleProjects(ProjectGroupId)
        frm.ShowDialog()
        MouseBusy()
        frm.Close()
        LoadProjectGroup(ProjectGroupId)
        MouseNormal()
    End Sub

    Private Sub llConvertSelectedProjects_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llConvertSelectedProjects.LinkClicked
        ConvertSelectedProjects()
    End Sub

    ''' <summary>
    ''' Does nothing when no rows are selected. Otherwise the dialog is built from the list of
    ''' selected project ids instead of the group id.
    ''' </summary>
    Private Sub ConvertSelectedProjects()
        Dim ids As ArrayList = SelectedProjectIds()
        If ids.Count = 0 Then Exit Sub
        Dim frm As New frmConvertingMultipleProjects(SelectedProjectIds())
        frm.ShowDialog()
        MouseBusy()
        frm.Close()
        LoadProjectGroup(ProjectGroupId)
        MouseNormal()
    End Sub
#End Region 'Convert

#Region "Order To Convert"

#End Region 'Order To Convert

#Region "Saved Lists"

#Region "New List"
    ' Sub to Create a New Project List and display it.
    'The Currently Displayed List is Lost
    Private Sub NewProjectList()
        ' A ProjectGroupId of 0 on the dialog means no group was chosen. Any other id replaces the
        ' list shown here through LoadId.
        Try
            Dim frm As New frmOpenOrCreateProjectGroup(True, True)
            frm.ShowDialog()
            If frm.ProjectGroupId = 0 Then Exit Sub
            LoadId(frm.projectGroupId)
            frm.Close()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
#End Region 'New Project List

#Region "Open List"
    ' Sub to Open an Existing Project List and display it.
    ' The Currently Displayed List is Lost
    Private Sub OpenProjectList()
        ' Works like NewProjectList but passes False as the dialog's first argument. The chosen
        ' group replaces the current one.
        Try
            Dim frm As New frmOpenOrCreateProjectGroup(False, True)
            frm.ShowDialog()
            If frm.ProjectGroupId = 0 Then Exit Sub
            LoadId(frm.projectGroupId)
            frm.Close()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
#End Region 'Open Project List

#Region "Save List"

#Region "Save As"
    ' Sub to Save the Current List as a Different Name
    Private Sub SaveProjectListAs()
        ' A blank entry, including a cancelled InputBox, stops the save. If the name belongs to
        ' another group and the user agrees to overwrite, that group is deleted first. Choosing
        ' the current list's own name ends without changes. A new group is then inserted and
        ' filled from the current one, and the form switches to it. The old group stays stored
        ' under its old name.
        Try
            Dim projectGroupName As String = InputBox("Enter New Project List Name: ", "Enter New Name")
            If projectGroupName.Trim = "" Then Exit Sub
            If GetProjectGroupNamed(projectGroupName) <> 0 Then
                If MsgBox("Project List Name " & projectGroupName & " Already Exists.  Do you want to Overwrite it?", MsgBoxStyle.YesNo, "Name Exists") = MsgBoxResult.No Then Exit Sub
                If GetProjectGroupNamed(projectGroupName) = ProjectGroupId Then Exit Sub
                DeleteProjectGroup(GetProjectGroupNamed(projectGroupName))
            End If
            Dim newProjectId As Integer = InsertProjectGroup(projectGroupName)
            SaveProjectGroupAs(ProjectGroupId, newProjectId)
            ProjectGroupId = newProjectId
            m_Name = projectGroupName
            Me.Text = "Project List - " & m_Name

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
#End Region 'Save As

#End Region 'Save Project List

#Region "Rename Project List"
    ' Sub to Rename the Project List
    Private Sub RenameProjectList()
        ' A name clash counts only when the name belongs to a different group. Re-entering the
        ' current name just rewrites it. Overwriting deletes the other group before the rename.
        Try
            Dim projectGroupName As String = InputBox("Enter New Project List Name: ", "Enter New Name")
            If projectGroupName.Trim = "" Then Exit Sub
            If GetProjectGroupNamed(projectGroupName) <> 0 AndAlso GetProjectGroupNamed(projectGroupName) <> ProjectGroupId Then
                If MsgBox("Project List Name " & projectGroupName & " Already Exists.  Do you want to Overwrite it?", MsgBoxStyle.YesNo, "Name Exists") = MsgBoxResult.No Then Exit Sub
                DeleteProjectGroup(GetProjectGroupNamed(projectGroupName))
            End If
            UpdateProjectGroupName(ProjectGroupId, projectGroupName)
            m_Name = projectGroupName
            Me.Text = "Project List - " & m_Name

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
#End Region  'Rename Project List

#Region "Delete Project List"
    ' Sub to Delete the Current Project List
    Private Sub DeleteProjectList()
        ' Deletes the current group and closes the form, since it no longer has a list to show.
        Try
            If MsgBox("Are You Sure You Want to Delete this Project List?", MsgBoxStyle.YesNo, "Confirm Delete") = MsgBoxResult.No Then
                Exit Sub
            Else
                DeleteProjectGroup(ProjectGroupId)
                Me.Close()
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
#End Region 'Delete Project List

#End Region 'Saved Lists

#Region "Rebuild Solutions"

    ''' <summary>
    ''' Keeps asking until the Visual Studio path exists or the user enters nothing. A valid entry
    ''' is saved to the settings. The folder walk reads the path from the settings, so it always
    ''' sees the checked path.
    ''' </summary>
    Private Sub RebuildSolutions()
        Try
            ' check existence of VS
            Dim devEnvPath As String = ApplicationSettings.DevEnvPath
            Do While Not File.Exists(devEnvPath)
                Dim tmp As String = InputBox(devEnvPath & " not found.  Please enter the correct path to the Visual Studio exe", "File Not Found")
                If tmp = "" Then Exit Sub
                devEnvPath = tmp
                If File.Exists(devEnvPath) Then
                    ApplicationSettings.DevEnvPath() = devEnvPath
                End If
            Loop

            Me.fbdProjects.ShowDialog()
            If Me.fbdProjects.SelectedPath = "" Then Exit Sub
            MouseBusy()
            ' Reset here because RebuildSolutionInFolder adds to this field on every solution it
            ' finds, across all recursion levels.
            m_SolutionsBuilt = 0
            RebuildSolutionInFolder(Me.fbdProjects.SelectedPath)
            sbpPathName.Text = m_SolutionsBuilt & " Solutions Rebuilt"
            MouseNormal()
        Catch ex As Exception
            HandleException(ex)
            MouseNormal()
        End Try
    End Sub

    Private Sub RebuildSolutionInFolder(ByVal folderName As String)
        Dim fName As String
        Dim arg As String
        For Each fName In Directory.GetFiles(folderName, "*.sln")
            ' Builds a devenv command line with the executable and solution paths quoted, so
            ' spaces in them are allowed, followed by the rebuild switch and the Debug
            ' configuration.
            arg = """" & ApplicationSettings.DevEnvPath & """ """ & fName & """  /rebuild Debug"
            m_SolutionsBuilt = m_SolutionsBuilt + 1
            sbpPathName.Text = "Rebuilding Solution " & fName
            ' Waits for each build to finish before starting the next, with the window hidden. The
            ' counter rises before the build runs, so it counts builds started, not successes.
            Shell(arg, AppWinStyle.Hide, True)
        Next
        Dim dName As String
        For Each dName In Directory.GetDirectories(folderName)
            RebuildSolutionInFolder(dName)
        Next
    End Sub

    ''' <summary>
    ''' Checks the Visual Studio path the same way as RebuildSolutions, then rebuilds every project
    ''' file under a chosen folder instead of solutions.
    ''' </summary>
    Private Sub RebuildVBProjects()
        Try
            ' check existence of VS
            Dim devEnvPath As String = ApplicationSettings.DevEnvPath
            Do While Not File.Exists(devEnvPath)
                Dim tmp As String = InputBox(devEnvPath & " not found.  Please enter the correct path to the Visual Studio exe", "File Not Found")
                If tmp = "" Then Exit Sub
                devEnvPath = tmp
                If File.Exists(devEnvPath) Then
                    ApplicationSettings.DevEnvPath() = devEnvPath
                End If
            Loop

            Me.fbdProjects.ShowDialog()
            If Me.fbdProjects.SelectedPath = "" Then Exit Sub
            MouseBusy()
            m_VbProjectsBuilt = 0
            RebuildVBProjectsInFolder(Me.fbdProjects.SelectedPath)
            sbpPathName.Text = m_VbProjectsBuilt & " VB.Net Projects Rebuilt"
            MouseNormal()
        Catch ex As Exception
            HandleException(ex)
            MouseNormal()
        End Try
    End Sub

    Private Sub RebuildVBProjectsInFolder(ByVal folderName As String)
        Dim fName As String
        Dim arg As String
        For Each fName In Directory.GetFiles(folderName, "*.vbproj")
            arg = """" & ApplicationSettings.DevEnvPath & """ """ & fName & """  /rebuild Debug"
            m_VbProjectsBuilt = m_VbProjectsBuilt + 1
            sbpPathName.Text = "Rebuilding VB.Net Project " & fName
            ' Does not wait, so the builds run at the same time. The total shown afterwards counts
            ' builds launched, not builds finished.
            Shell(arg, AppWinStyle.Hide, False)
        Next
        Dim dName As String
        For Each dName In Directory.GetDirectories(folderName)
            RebuildVBProjectsInFolder(dName)
        Next
    End Sub
#End Region 'Rebuild Solutions

#Region "Help"

#End Region 'Help
End Class
