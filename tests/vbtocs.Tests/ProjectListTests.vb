' Tests of the rules behind the project lists (frmOpenOrCreateProjectGroup, frmMultipleProjects)
' and converting many projects (frmConvertingMultipleProjects), through the forms' own code. The
' forms are never shown modally: private members are reached by reflection.
Imports System.IO
Imports System.Reflection
Imports vbtocsdll

<Collection("Database")>
Public Class ProjectListTests
	Implements IDisposable

	Private ReadOnly m_Db As New DatabaseFixture
	Private ReadOnly m_Dir As String = TempFolder("vbtocs-lists-")

	Public Sub Dispose() Implements IDisposable.Dispose
		m_Db.Dispose()
		If Directory.Exists(m_Dir) Then Directory.Delete(m_Dir, True)
	End Sub

	Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

	Private Shared Function Member(ByVal o As Object, ByVal name As String) As Object
		Return o.GetType().GetProperty(name, Flags).GetValue(o, Nothing)
	End Function

	' A small VB project (two files) in m_Dir\name\name.vbproj; with no files listed it has no VB
	' files, a critical problem.
	Private Function MakeProject(ByVal name As String, Optional ByVal withFiles As Boolean = True) As String
		Dim files() As String = {}
		If withFiles Then
			files = New String() { _
				"Counter.vb", "Public Class Counter" & vbCrLf & "    Private m_N As Integer" & vbCrLf & "    Public Sub Add()" & vbCrLf & "        m_N = m_N + 1" & vbCrLf & "    End Sub" & vbCrLf & "End Class" & vbCrLf, _
				"Module1.vb", "Module Module1" & vbCrLf & "    Sub Main()" & vbCrLf & "        Dim c As New Counter" & vbCrLf & "        c.Add()" & vbCrLf & "    End Sub" & vbCrLf & "End Module" & vbCrLf}
		End If
		Return TestHelpers.MakeProject(Path.Combine(m_Dir, name), name, "Off", files)
	End Function

	' The name offered for a new list is the first UntitledN that no saved list has.
	<Fact>
	Public Sub NewListName_IsFirstFreeUntitledN()
		ModDatabase.InsertProjectGroup("Untitled1")
		ModDatabase.InsertProjectGroup("Untitled2")
		ModDatabase.InsertProjectGroup("Untitled4")
		Using frm As New vbtocs.frmOpenOrCreateProjectGroup(True, True)
			frm.GetType().GetMethod("LoadUntitled", Flags).Invoke(frm, Nothing)
			Assert.Equal("Untitled3", CType(Member(frm, "txtName"), TextBox).Text)
		End Using
	End Sub

	' Each row of the list comes from GetProjectsInProjectGroup: status, project name, and a
	' colour by status.
	<Fact>
	Public Sub ListRows_ShowStatusNameAndColour()
		Dim group As Integer = ModDatabase.InsertProjectGroup("Rows")
		Dim alpha As Integer = ModDatabase.InsertProjectGroupProject(group, MakeProject("Alpha"))
		Dim beta As Integer = ModDatabase.InsertProjectGroupProject(group, MakeProject("Beta"))
		ModDatabase.UpdateProjectStatus(beta, ModProjectStatus.ProjectStatus.Cant_Convert)
		Using frm As New vbtocs.frmMultipleProjects(group)
			Dim lv As ListView = CType(Member(frm, "lvProjects"), ListView)
			Assert.Equal(2, lv.Items.Count)
			Assert.Equal("Alpha.vbproj", lv.Items(0).SubItems(1).Text)
			Assert.Equal("Not Converted Yet", lv.Items(0).Text)
			Assert.Equal(Color.White, lv.Items(0).BackColor)
			Assert.Equal(alpha, CInt(lv.Items(0).Tag))
			Assert.Equal("Can't Convert", lv.Items(1).Text)
			Assert.Equal(Color.Salmon, lv.Items(1).BackColor)
			Assert.Equal("Project List - Rows", frm.Text)
		End Using
	End Sub

	' Convert All checks each project: one with a critical problem is not converted, one over the
	' trial limit is counted and marked (the limit lowered here so that a small project exceeds it).
	<Fact>
	Public Sub ConvertAll_SkipsCriticalAndCountsTrialLimit()
		Dim group As Integer = ModDatabase.InsertProjectGroup("Convert")
		Dim broken As Integer = ModDatabase.InsertProjectGroupProject(group, MakeProject("Broken", False))
		Dim small As Integer = ModDatabase.InsertProjectGroupProject(group, MakeProject("Small"))
		Dim oldDir As String = Directory.GetCurrentDirectory()
		Dim oldLimit As Integer = ModMain.TrialLines
		Try
			ModMain.DetermineIfTrialVersion()
			Assert.True(ModMain.IsTrialVersion)
			ModMain.TrialLines = 5
			Using frm As New vbtocs.frmConvertingMultipleProjects(group)
				frm.GetType().GetMethod("frmConvertingMultipleProjects_Activated", Flags).Invoke(frm, New Object() {frm, EventArgs.Empty})
				Assert.Equal("1", CType(Member(frm, "lblProjectsWithProblems"), Label).Text)
				Assert.Equal("1", CType(Member(frm, "lblProjectsExceedingTrialLimitation"), Label).Text)
			End Using
		Finally
			ModMain.TrialLines = oldLimit
			Directory.SetCurrentDirectory(oldDir)
		End Try
		Assert.Equal(CInt(ModProjectStatus.ProjectStatus.Cant_Convert), CInt(ModDatabase.GetProject(broken)("ProjectStatusId")))
		Assert.Equal(CInt(ModProjectStatus.ProjectStatus.Trial_Limit_Exceeded), CInt(ModDatabase.GetProject(small)("ProjectStatusId")))
	End Sub

	' Clear Project List, answered Yes, removes every row of the list and every link in the database.
	<Fact>
	Public Sub ClearList_RemovesEveryProject()
		Dim group As Integer = ModDatabase.InsertProjectGroup("Five")
		For i As Integer = 1 To 5
			ModDatabase.InsertProjectGroupProject(group, MakeProject("P" & i, False))
		Next
		Using frm As New vbtocs.frmMultipleProjects(group), timer As New Timer
			timer.Interval = 100
			AddHandler timer.Tick, Sub()
				For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
					If f.Modal Then f.DialogResult = DialogResult.Yes
				Next
			End Sub
			timer.Start()
			Assert.Equal(5, CType(Member(frm, "lvProjects"), ListView).Items.Count)
			frm.GetType().GetMethod("ClearList", Flags).Invoke(frm, Nothing)
			Assert.Equal(0, CType(Member(frm, "lvProjects"), ListView).Items.Count)
		End Using
		Assert.Equal(0, ModDatabase.GetProjectsInProjectGroup(group).Count)
	End Sub

	' Save As or Rename to the list's own name keeps the list and its projects (they were deleted),
	' and Rename to its own name in other letter case renames it.
	<Fact>
	Public Sub SaveAsOrRenameToItsOwnName_KeepsTheList()
		Dim group As Integer = ModDatabase.InsertProjectGroup("Mine")
		ModDatabase.InsertProjectGroupProject(group, MakeProject("Alpha"))
		ModDatabase.InsertProjectGroupProject(group, MakeProject("Beta"))
		Dim answer As String = ""
		Using frm As New vbtocs.frmMultipleProjects(group), timer As New Timer
			timer.Interval = 100
			AddHandler timer.Tick, Sub()
				For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
					If f.Modal Then
						For Each box As TextBox In f.Controls.OfType(Of TextBox)()
							box.Text = answer
						Next
						f.DialogResult = If(f.Controls.OfType(Of TextBox)().Any(), DialogResult.OK, DialogResult.Yes)
					End If
				Next
			End Sub
			timer.Start()
			For Each action As String In New String() {"SaveProjectListAs", "RenameProjectList"}
				answer = "Mine"
				frm.GetType().GetMethod(action, Flags).Invoke(frm, Nothing)
				Assert.Equal(group, ModDatabase.GetProjectGroupNamed("Mine"))
				Assert.Equal(2, ModDatabase.GetProjectsInProjectGroup(group).Count)
			Next
			answer = "MINE"
			frm.GetType().GetMethod("RenameProjectList", Flags).Invoke(frm, Nothing)
			Assert.Equal("Project List - MINE", frm.Text)
		End Using
		Assert.Equal(group, ModDatabase.GetProjectGroupNamed("MINE"))
		Assert.Equal(2, ModDatabase.GetProjectsInProjectGroup(group).Count)
	End Sub
End Class
