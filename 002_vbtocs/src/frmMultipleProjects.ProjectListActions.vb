' Lists the projects of one project group and lets the user add, remove, convert, open and rebuild
' them, as well as rename, copy or delete the group itself. The current group's id, held in
' ProjectGroupId, is passed to every database helper here, and m_Name feeds the window caption.
' Adding and converting actions write to the database first and then call LoadProjectGroup to
' rebuild the list, which adds a percentage column, the project count and row colors. Removals
' instead delete the database row and the matching list item directly, without reloading. The
' link-label handlers at the end only forward to these action methods.
Imports System.IO


Partial Public Class frmMultipleProjects
    Inherits System.Windows.Forms.Form



    Public Sub New(ByVal id As Integer)

        ' In VB, a call to another constructor must be the first statement, so the parameterless
        ' constructor runs before the group is loaded.
        Me.New

        ' Load the Group Specified.

        LoadId(id)

        SetLanguageName(Me.tbbOpenCSharpProject)
        SetLanguageName(Me.chCsLines)
        SetLanguageName(Me.chCsLinesInError)

    End Sub

    ''' <summary>
    ''' Sets the id before looking up the row, so an id with no ProjectGroup row still becomes
    ''' current, while the caption and list stay as they were.
    ''' </summary>
    Private Sub LoadId(ByVal id As Integer)

        ' Load the Specified Project Group, and Set its Id

        ProjectGroupId = id

        Dim row As Hashtable = GetRow("ProjectGroup", id)
        If row Is Nothing = True Then Return

        ' The caption is built from the row's Name field; SaveProjectListAs and RenameProjectList
        ' rebuild it the same way.
        m_Name = row.Item("Name")

        Me.Text = "Project List - " & m_Name

        LoadProjectGroup(id)

    End Sub
    ''' <summary>
    ''' Plain wrapper over m_ProjectGroupId; every insert, delete and lookup in this form uses it to
    ''' mean the group being shown.
    ''' </summary>
    Public Property ProjectGroupId() As Integer
        Get
            Return m_ProjectGroupId
        End Get
        Set(ByVal Value As Integer)
            m_ProjectGroupId = Value

        End Set
    End Property


    ''' <summary>
    ''' The refresh flag is only passed on to lvProjects.Load. Any exception is reported through
    ''' HandleException and the normal cursor is restored, so callers never see an error from this
    ''' method.
    ''' </summary>
    Private Sub LoadProjectGroup(ByVal groupId As Integer, Optional ByVal refresh As Boolean = False)

        ' Load the Specified Project Group

        Try
            MouseBusy()

            Dim projects As ArrayList = GetProjectsInProjectGroup(groupId)

            Me.lvProjects.Load(projects, , refresh)

            Dim item As ListViewItem
            ' Each row whose sub-items 5 and 3 are both numeric gets one extra sub-item with their
            ' ratio as a percentage. For example, 3 and 4 give 0.75, shown as "75.00%".
            For Each item In Me.lvProjects.Items

                If IsNumeric(item.SubItems(5).Text) = True Then
                    If IsNumeric(item.SubItems(3).Text) = True Then

                        Dim projectsConverted As Integer = CType(item.SubItems(5).Text, Integer)
                        Dim totalProjects As Integer = CType(item.SubItems(3).Text, Integer)
                        Dim percent As Double
                        ' A zero in sub-item 3 would divide by zero, so it is shown as 100.00%
                        ' instead. Rows with a non-numeric value in either cell get no extra cell
                        ' at all.
                        If totalProjects = 0 Then
                            percent = 1.0R
                        Else
                            percent = CType(projectsConverted, Double) / CType(totalProjects, Double)
                        End If
                        item.SubItems.Add(FormatPercent(percent, 2))
                    End If
                End If

            Next

            ' The count and colors run after the percentages, so they see the freshly loaded
            ' items.
            CountProjects()

            SetColors()


            MouseNormal()
        Catch ex As Exception
            HandleException(ex)
            MouseNormal()
        End Try


    End Sub
    ''' <summary>
    ''' The color is chosen by exact match on the row's first-column text. "Can't Convert" and
    ''' "Trial Limit Exceeded" share Salmon, and any other text keeps the row's current color.
    ''' </summary>
    Private Sub SetColors()

        ' Set the Colors of the Projects using their Conversion Status

        Dim item As ListViewItem
        For Each item In Me.lvProjects.Items

            Dim status As String = item.Text
            Select Case status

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

        ' Shows, for example, "12 Projects in List".
        Me.sbpNbrProjects.Text = Me.lvProjects.Items.Count.ToString & " Projects in List"

    End Sub

    Private Sub UpdateStatus(ByVal msg As String)

        ' Just Update the Status Bar Text

        Me.sbMain.Text = msg
        ' Refresh repaints the status bar at once, so the message appears even while a long loop
        ' holds the UI thread.
        Me.sbMain.Refresh()

    End Sub
#Region "Events and Manipulation"
    ''' <summary>
    ''' Adds each file picked in the dialog, then reloads. If an add fails, the list is still
    ''' reloaded, so it shows the projects inserted before the failure.
    ''' </summary>
    Private Sub AddProject()

        Try

            Me.ofdProject.Title = "Add VB.Net Project to Project List"
            Me.ofdProject.Multiselect = True
            Me.ofdProject.ShowDialog()
            ' An empty FileNames array ends the action without touching the list.
            If Me.ofdProject.FileNames.Length = 0 Then
                Return
            End If

            Dim fileName As String
            For Each fileName In Me.ofdProject.FileNames
                AddProjectToDatabase(fileName)
            Next

            LoadProjectGroup(Me.ProjectGroupId)
            CountProjects()

        Catch ex As Exception
            HandleException(ex)
            LoadProjectGroup(Me.ProjectGroupId)
        End Try

    End Sub

    ''' <summary>
    ''' Files already in the group are skipped, so adding the same file twice is harmless. The
    ''' status-bar text names the file being inserted.
    ''' </summary>
    Private Sub AddProjectToDatabase(ByVal fileName As String)

        ' Add the Project from the Specified FileName to the Current Group if it isn't already, Create it from the FileName.

        If GetProjectGroupProject(Me.ProjectGroupId, fileName) Is Nothing = False Then Return

        sbpPathName.Text = "Adding " & fileName

        Dim projectId As Integer = InsertProjectGroupProject(Me.ProjectGroupId, fileName)

    End Sub

    ''' <summary>
    ''' Only the selected folder itself is searched for .vbproj files; subfolders are not searched.
    ''' </summary>
    Private Sub AddProjectsInFolderOnly()

        Try
            Me.fbdProjects.ShowDialog()
            ' A blank SelectedPath ends the action before the busy cursor is set.
            If Me.fbdProjects.SelectedPath = "" Then Return

            MouseBusy()

            Dim fileName As String
            For Each fileName In Directory.GetFiles(Me.fbdProjects.SelectedPath, "*.vbproj")
                AddProjectToDatabase(fileName)
            Next

            LoadProjectGroup(Me.ProjectGroupId)
            CountProjects()
            sbpPathName.Text = ""

            MouseNormal()
        Catch ex As Exception
            HandleException(ex)
            MouseNormal()
        End Try

    End Sub
    ''' <summary>
    ''' Walks the chosen folder and all its subfolders through AddProjectsInFolder. It reloads on
    ''' failure as well, so partial additions become visible.
    ''' </summary>
    Private Sub AddProjectsInFolderRecursively()

        Try
            Me.fbdProjects.ShowDialog()
            If Me.fbdProjects.SelectedPath = "" Then Return

            MouseBusy()

            Dim nbrProjects As Integer = Me.lvProjects.Items.Count

            AddProjectsInFolder(Me.fbdProjects.SelectedPath)

            LoadProjectGroup(Me.ProjectGroupId)
            CountProjects()
            sbpPathName.Text = ""

            MouseNormal()

        Catch ex As Exception
            HandleException(ex)
            LoadProjectGroup(Me.ProjectGroupId)
            MouseNormal()
        End Try

    End Sub
    ''' <summary>
    ''' Depth-first: a folder's own .vbproj files are added before any subfolder is visited.
    ''' Recursion depth equals the depth of the folder tree.
    ''' </summary>
    Private Sub AddProjectsInFolder(ByVal path As String)

        ' Recursive - Call this Function for all Directories in Directory

        Dim fileName As String
        For Each fileName In Directory.GetFiles(path, "*.vbproj")
            AddProjectToDatabase(fileName)
        Next

        Dim subFolder As String
        For Each subFolder In Directory.GetDirectories(path)
            AddProjectsInFolder(subFolder)
        Next
    End Sub
    ''' <summary>
    ''' Each picked solution is parsed with SolutionFile. Only definitions marked IsVBProject are
    ''' added, using their ProjectFileName, and duplicates are skipped by AddProjectToDatabase.
    ''' </summary>
    Private Sub AddProjectsInSolution()

        Try

            With Me.ofdSolution
                .Title = "Add VB.Net Project to Project List"
                .Multiselect = True
                .ShowDialog()
                If .FileNames.Length = 0 Then
                    Return
                End If
            End With


            MouseBusy()

            Dim fileName As String
            For Each fileName In Me.ofdSolution.FileNames

                ' Add all the Projects in the Solution File.

                Dim solution As SolutionFile = New SolutionFile(fileName)
                Dim definition As ProjectDefinition
                For Each definition In solution.ProjectDefinitions
                    If definition.IsVBProject = True Then
                        AddProjectToDatabase(definition.ProjectFileName)
                    End If
                Next

            Next

            LoadProjectGroup(Me.ProjectGroupId)
            CountProjects()
            sbpPathName.Text = ""
            MouseNormal()

        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Each selected row is deleted from the database by the project id in its Tag and then removed
    ''' from the list view. The list is not reloaded, so the percentage column and colors of the
    ''' other rows stay as they were.
    ''' </summary>
    Private Sub RemoveSelectedProjects()

        Try
            MouseBusy()

            Dim item As ListViewItem
            For Each item In Me.lvProjects.SelectedItems()

                sbpPathName.Text = "Removing Project " & item.Text

                DeleteProjectGroupProject(Me.ProjectGroupId, item.Tag)
                item.Remove()


            Next

            Me.lvProjects.Refresh()
            CountProjects()

            sbpPathName.Text = ""
            MouseNormal()
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    Private Sub ClearList()

        ' The database rows are removed only after the user confirms; answering No returns before
        ' the busy cursor is set.
        Try

            ' remove everything.

            If MsgBox("Are You Sure You Want to Clear the List of Projects?", MsgBoxStyle.YesNo, _
                      "Confirm Clear Project List") = MsgBoxResult.No Then Return

            MouseBusy()

            Dim item As ListViewItem
            ' Enumerates a copy of the items because item.Remove changes lvProjects.Items, and
            ' changing a collection while enumerating it directly would throw.
            For Each item In New ArrayList(Me.lvProjects.Items)

                sbpPathName.Text = "Removing Project " & item.SubItems(1).Text

                DeleteProjectGroupProject(Me.ProjectGroupId, item.Tag)
                item.Remove()

            Next


            CountProjects()
            sbpPathName.Text = ""
            MouseNormal()

        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Returns 0 when nothing is selected or the Tag cannot be read. Callers treat 0 as "no
    ''' project".
    ''' </summary>
    Private Function SelectedProjectId() As Integer

        ' Return the Id of the Selected Project

        Try

            Dim item As ListViewItem = Me.lvProjects.SelectedItem
            If item Is Nothing Then Return 0

            ' Each list item's Tag holds the project id.
            Return CType(item.Tag, Integer)

        Catch ex As Exception
            HandleException(ex)
            Return 0
        End Try

    End Function
    ''' <summary>
    ''' Gathers the Tag of each selected row as an Integer. If a Tag fails to convert, the ids
    ''' gathered before it are still returned.
    ''' </summary>
    Private Function SelectedProjectIds() As ArrayList

        Dim list As New ArrayList

        Try

            Dim item As ListViewItem

            For Each item In Me.lvProjects.SelectedItems

                list.Add(CType(item.Tag, Integer))

            Next

            Return list

        Catch ex As Exception
            HandleException(ex)
            Return list
        End Try


    End Function
    ''' <summary>
    ''' The project's Name is used as its file path. An empty string means there is no selection or
    ''' the lookup failed.
    ''' </summary>
    Private Function SelectedProjectFileName() As String

        Try

            Dim projectId As Integer = SelectedProjectId()
            If projectId = 0 Then Return ""

            Dim project As ProjectTable = New ProjectTable(projectId)

            Return project.Name.Trim

        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try


    End Function
    Private Sub OpenVbProject()

        Dim fileName As String = ""

        Try

            ' Verify that the File Exists, and Open it from VB.Net - Visual Studio

            fileName = SelectedProjectFileName()

            ' An empty name from SelectedProjectFileName also fails this check, so the message
            ' then shows a blank file name.
            If File.Exists(fileName) = False Then

                ' File Name doesn't exist.
                MsgBox("The VB.Net Project File " & fileName & " Doesn't Exist.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Project File Not Found")
                Return
            End If

            ' Process.Start on a file path opens it with the program the system associates with
            ' that file type.
            System.Diagnostics.Process.Start(fileName)

        Catch ex As Exception
            HandleException(ex)
            MsgBox("Error Opening VB.Net Project: " & fileName, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, program)
        End Try


    End Sub
    Private Sub OpenTargetProject()

        ' Open the Converted Project in VB.Net

        Dim targetFileName As String = ""

        Try

            Dim projectId As Integer = SelectedProjectId()
            If projectId = 0 Then Return

            ' The nested Try turns a missing row or an unreadable TargetProjectName into an empty
            ' name, which is then reported as "not converted yet" instead of as an error.
            Dim project As Hashtable = GetRow("Project", projectId)

            Try
                targetFileName = Trim(project.Item("TargetProjectName"))
            Catch ex As Exception
                targetFileName = ""
            End Try

            If targetFileName = "" Then
                MsgBox("Project has not been Converted to " & TargetLanguageName & " Yet.", MsgBoxStyle.OkOnly, "Project Not Converted")
                Return
            End If

            If File.Exists(targetFileName) = False Then


                ' File Name doesn't exist.
                MsgBox("The " & TargetLanguageName & " Project File " & targetFileName & " Doesn't Exist. Project File Cannot be Opened.", _
                       MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, _
                       "Project File Not Found")
                Return
            End If

            ' The library keeps the target path in its \CS\ form; the opener is handed this system's separators.
            System.Diagnostics.Process.Start(Replace(targetFileName, "\", Path.DirectorySeparatorChar))

        Catch ex As Exception
            HandleException(ex)
            MsgBox("Error Opening " & TargetLanguageName & " Project: " & targetFileName, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, program)
        End Try


    End Sub

    ''' <summary>
    ''' Opens the results form on its Files view for converted projects and on its Problems view
    ''' otherwise. Each early return restores the cursor first, because the busy cursor is already
    ''' set.
    ''' </summary>
    Private Sub OpenProjectDetails()

        Try
            MouseBusy()


            Dim item As ListViewItem = Me.lvProjects.SelectedItem
            If item Is Nothing = True Then MouseNormal() : Return
            Dim projectId As Integer = CType(item.Tag, Integer)

            Dim project As ProjectTable = New ProjectTable(projectId)

            Dim projectFileName As String = project.Name.Trim
            If projectFileName = "" Then MouseNormal() : Return

            If project.ProjectStatus.IsConverted = True Then


                Dim frmResults As frmProjectResults = New frmProjectResults(projectFileName, InitialView.Files)
                frmResults.Show()

            Else
                Dim frmResults As frmProjectResults = New frmProjectResults(projectFileName, InitialView.Problems)
                frmResults.Show()

            End If

            MouseNormal()

        Catch ex As Exception
            HandleException(ex)
            MouseNormal()
        End Try

    End Sub

    ''' <summary>
    ''' ShowDialog blocks until the progress form is dismissed. The group is then reloaded, so the
    ''' new statuses, percentages and colors appear.
    ''' </summary>
    Private Sub ConvertProjects()

        ' Convert the All the Projects. Show the Progress Form.

        Dim frmProgress As frmConvertingMultipleProjects = New frmConvertingMultipleProjects(Me.ProjectGroupId)
        frmProgress.ShowDialog()
        MouseBusy()
        frmProgress.Close()

        LoadProjectGroup(Me.ProjectGroupId)
        MouseNormal()

    End Sub

    Private Sub ConvertSelectedProjects()

        ' Convert the Selected Projects. Show the Progress Form.

        Dim projectList As ArrayList = SelectedProjectIds()
        ' With no selected rows, the progress form is not shown at all.
        If projectList.Count = 0 Then Return

        Dim frmProgress As frmConvertingMultipleProjects = New frmConvertingMultipleProjects(SelectedProjectIds)
        frmProgress.ShowDialog()
        MouseBusy()
        frmProgress.Close()
        LoadProjectGroup(Me.ProjectGroupId)
        MouseNormal()

    End Sub

    ''' <summary>
    ''' A ProjectGroupId of 0 on the picker form means the user picked nothing, and the current
    ''' group stays loaded.
    ''' </summary>
    Private Sub NewProjectList()

        Try

            ' Open the Form to Pick a New or Existing Project Group
            Dim frm As frmOpenOrCreateProjectGroup = New frmOpenOrCreateProjectGroup(True, True)
            frm.ShowDialog()
            If frm.ProjectGroupId = 0 Then Return

            LoadId(frm.ProjectGroupId)

            frm.Close()
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Same flow as NewProjectList, but the picker's first constructor argument is False.
    ''' </summary>
    Private Sub OpenProjectList()

        Try

            ' Open the Form to Pick an Existing Project Group
            Dim frm As frmOpenOrCreateProjectGroup = New frmOpenOrCreateProjectGroup(False, True)
            frm.ShowDialog()
            If frm.ProjectGroupId = 0 Then Return

            LoadId(frm.ProjectGroupId)

            frm.Close()
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    ''' <summary>
    ''' GetProjectGroupNamed is used as a Boolean here, so any nonzero id counts as an existing
    ''' name. Saving under the current group's own name does nothing.
    ''' </summary>
    Private Sub SaveProjectListAs()

        Try
            Dim listName As String = InputBox("Enter New Project List Name: ", "Enter New Name")
            If listName.Trim = "" Then Return

            If GetProjectGroupNamed(listName) Then
                If GetProjectGroupNamed(listName) = Me.ProjectGroupId Then Return
                If MsgBox("Project List Name " & listName & " Already Exists.  Do you want to Overwrite it?", MsgBoxStyle.YesNo, "Name Exists") = MsgBoxResult.No Then
                    Return
                End If
                ' After confirmation, the other group with that name is deleted before the new
                ' group is inserted. SaveProjectGroupAs then copies from the old id to the new
                ' one, and the form switches to the new id.
                DeleteProjectGroup(GetProjectGroupNamed(listName))
            End If
            Dim id As Integer = InsertProjectGroup(listName)
            SaveProjectGroupAs(Me.ProjectGroupId, id)
            Me.ProjectGroupId = id
            m_Name = listName
            Me.Text = "Project List - " & m_Name

        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    ''' <summary>
    ''' The overwrite prompt appears only when the name belongs to a different group. Renaming to
    ''' the current name just rewrites it.
    ''' </summary>
    Private Sub RenameProjectList()

        Try
            Dim listName As String = InputBox("Enter New Project List Name: ", "Enter New Name")
            If listName.Trim = "" Then Return

            If GetProjectGroupNamed(listName) AndAlso GetProjectGroupNamed(listName) <> Me.ProjectGroupId Then
                If MsgBox("Project List Name " & listName & " Already Exists.  Do you want to Overwrite it?", MsgBoxStyle.YesNo, "Name Exists") = MsgBoxResult.No Then
                    Return
                End If
                DeleteProjectGroup(GetProjectGroupNamed(listName))
            End If
            UpdateProjectGroupName(Me.ProjectGroupId, listName)
            m_Name = listName
            Me.Text = "Project List - " & m_Name
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    Private Sub DeleteProjectList()

        Try
            If MsgBox("Are You Sure You Want to Delete this Project List?", MsgBoxStyle.YesNo, "Confirm Delete") = MsgBoxResult.No Then
                Return
            End If

            ' The group is deleted and the form is closed, so no further action runs against the
            ' deleted id.
            DeleteProjectGroup(Me.ProjectGroupId)

            Me.Close()

        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Keeps asking until the Visual Studio path points to an existing file. Only a path that
    ''' exists is saved to ApplicationSettings, and a blank answer cancels.
    ''' </summary>
    Private Sub RebuildSolutions()
        ' Just Rebuild all the Solutions in the Selected Directory and subdirectories

        Try

            Dim exePath As String = ApplicationSettings.DevEnvPath
            While File.Exists(exePath) = False
                Dim inputFileName As String = InputBox(exePath & " not found.  Please enter the correct path to the Visual Studio exe", _
                                                        "File Not Found", "")
                If inputFileName = "" Then Return
                exePath = inputFileName
                If File.Exists(exePath) Then
                    ApplicationSettings.DevEnvPath = exePath
                End If
            End While

            Me.fbdProjects.ShowDialog()
            If Me.fbdProjects.SelectedPath = "" Then Return


            MouseBusy()

            ' The counter is reset before each run, because RebuildSolutionInFolder only
            ' increments it.
            m_SolutionsBuilt = 0


            RebuildSolutionInFolder(Me.fbdProjects.SelectedPath)

            Me.sbpPathName.Text = m_SolutionsBuilt.ToString & " Solutions Rebuilt"

            MouseNormal()

        Catch ex As Exception
            HandleException(ex)
            MouseNormal()
        End Try

    End Sub

    Private Sub RebuildSolutionInFolder(ByVal folderName As String)

        ' Recursively Rebuild All Projects in the Specified Folder and Subfolders

        Dim fileName As String
        For Each fileName In Directory.GetFiles(folderName, "*.sln")


            Dim statement As Object = """" & ApplicationSettings.DevEnvPath & """ """ & fileName & """  /rebuild Debug"
            ' Counts a solution once its command is started, whatever the build outcome.
            m_SolutionsBuilt = m_SolutionsBuilt + 1
            Me.sbpPathName.Text = "Rebuilding Solution " & fileName

            Shell(statement, AppWinStyle.Hide, True)

        Next

        Dim subFolder As String
        For Each subFolder In Directory.GetDirectories(folderName)
            RebuildSolutionInFolder(subFolder)
        Next

    End Sub
    ''' <summary>
    ''' Same path check and folder pick as RebuildSolutions, but it rebuilds .vbproj files one by
    ''' one instead of solutions.
    ''' </summary>
    Private Sub RebuildVBProjects()
        ' Just Rebuild all the VB.Net Projects in the Selected Directory and subdirectories

        Try

            Dim exePath As String = ApplicationSettings.DevEnvPath
            While File.Exists(exePath) = False
                Dim inputFileName As String = InputBox(exePath & " not found.  Please enter the correct path to the Visual Studio exe", _
                                                        "File Not Found", "")
                If inputFileName = "" Then Return
                exePath = inputFileName
                If File.Exists(exePath) Then
                    ApplicationSettings.DevEnvPath = exePath
                End If
            End While


            Me.fbdProjects.ShowDialog()
            If Me.fbdProjects.SelectedPath = "" Then Return

            MouseBusy()

            m_VBProjectsBuilt = 0

            RebuildVBProjectsInFolder(Me.fbdProjects.SelectedPath)

            Me.sbpPathName.Text = m_VBProjectsBuilt.ToString & " VB.Net Projects Rebuilt"

            MouseNormal()

        Catch ex As Exception
            HandleException(ex)
            MouseNormal()
        End Try

    End Sub
    ''' <summary>
    ''' Shell is called with Wait False here, so all rebuilds are started without waiting. The
    ''' counter therefore counts launches, not finished builds.
    ''' </summary>
    Private Sub RebuildVBProjectsInFolder(ByVal folderName As String)

        ' Recursively Rebuild All Projects in the Specified Folder and Subfolders

        Dim fileName As String
        For Each fileName In Directory.GetFiles(folderName, "*.vbproj")


            Dim statement As Object = """" & ApplicationSettings.DevEnvPath & """ """ & fileName & """  /rebuild Debug"
            m_VBProjectsBuilt = m_VBProjectsBuilt + 1
            Me.sbpPathName.Text = "Rebuilding VB.Net Project " & fileName

            Shell(statement, AppWinStyle.Hide, False)

        Next

        Dim subFolder As String
        For Each subFolder In Directory.GetDirectories(folderName)
            RebuildVBProjectsInFolder(subFolder)
        Next

    End Sub

#End Region

#Region "Event Handlers"


    ''' <summary>
    ''' Each handler below only calls its action method, so all behavior lives in those methods.
    ''' </summary>
    Private Sub llAddProject_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llAddProject.LinkClicked

        AddProject()

    End Sub

    Private Sub llAddProjectsInFolderAndSubfolders_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llAddProjectsInFolderAndSubfolders.LinkClicked

        AddProjectsInFolderRecursively()

    End Sub
    Private Sub llAddProjectsInSolution_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llAddProjectsInSolution.LinkClicked

        AddProjectsInSolution()

    End Sub
    Private Sub llRemoveSelectedProjects_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llRemoveSelectedProjects.LinkClicked

        RemoveSelectedProjects()

    End Sub


    Private Sub llClearProjectList_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llClearProjectList.LinkClicked

        ClearList()

    End Sub


    Private Sub llConvertAllProjects_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lLConvertAllProjects.LinkClicked

        ConvertProjects()

    End Sub

    Private Sub llConvertSelectedProjects_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llConvertSelectedProjects.LinkClicked

        ConvertSelectedProjects()

    End Sub




#End Region


End Class
