' Tests of the database as the programs use it through vbtocsdll.ModDatabase: the saved queries of
' vbtocs2.sql run by the JetOleDb stand-in.
Imports System.Threading.Tasks
Imports vbtocsdll

<Collection("Database")>
Public Class DatabaseTests
	Implements IDisposable

	Private ReadOnly m_Db As New DatabaseFixture

	Public Sub Dispose() Implements IDisposable.Dispose
		m_Db.Dispose()
	End Sub

	' As vbtocscmd looks a project up (ModCommandLine.ConvertProject).
	<Fact>
	Public Sub ProjectIsFoundByFullNameAndByNameWithoutFolder()
		Dim id As Integer = ModDatabase.InsertProject("C:\src\App\App.vbproj")
		Assert.NotEqual(0, id)
		Assert.Equal(id, ModDatabase.FindProject("C:\src\App\App.vbproj"))
		Assert.Equal(id, ModDatabase.FindProjectWithoutDirectory("App.vbproj"))
		Assert.Equal(0, ModDatabase.FindProject("C:\src\Other\Other.vbproj"))
	End Sub

	' The steps of frmMultipleProjects: add a project, rename the list, save it as, delete it.
	<Fact>
	Public Sub ProjectGroupIsRenamedSavedAsAndDeletedWithItsLinks()
		Dim fileName As String = "C:\src\App\App.vbproj"
		Dim groupId As Integer = ModDatabase.InsertProjectGroup("List A")
		Assert.NotEqual(0, groupId)
		Assert.Equal(groupId, ModDatabase.GetProjectGroupNamed("List A"))

		Assert.Null(ModDatabase.GetProjectGroupProject(groupId, fileName))
		Dim projectId As Integer = ModDatabase.InsertProjectGroupProject(groupId, fileName)
		Assert.NotNull(ModDatabase.GetProjectGroupProject(groupId, fileName))
		Dim projects As ArrayList = ModDatabase.GetProjectsInProjectGroup(groupId)
		Assert.Equal(1, projects.Count)
		Assert.Equal(projectId, projects(0)("Id"))
		Assert.Equal("Not Converted Yet", projects(0)("ProjectStatus"))
		Assert.Equal("App.vbproj", projects(0)("ProjectNameWithoutDirectory"))

		ModDatabase.UpdateProjectGroupName(groupId, "List B")
		Assert.Equal(0, ModDatabase.GetProjectGroupNamed("List A"))
		Assert.Equal(groupId, ModDatabase.GetProjectGroupNamed("List B"))
		Assert.Equal("List B", ModDatabase.GetRow("ProjectGroup", groupId)("Name"))

		Dim copyId As Integer = ModDatabase.InsertProjectGroup("List C")
		ModDatabase.SaveProjectGroupAs(groupId, copyId)
		Assert.NotEqual(groupId, copyId)
		Assert.Equal(projectId, ModDatabase.GetProjectsInProjectGroup(copyId)(0)("Id"))

		ModDatabase.DeleteProjectGroup(groupId)
		Assert.Equal(0, ModDatabase.GetProjectGroupNamed("List B"))
		Assert.Null(ModDatabase.GetProjectGroupProject(groupId, projectId))
		Assert.Equal(1, ModDatabase.GetProjectsInProjectGroup(copyId).Count)
	End Sub

	' A code the compiler gives in any case is added once, upper-cased, and found again. If the
	' insert failed or kept the case, GetCompilerErrorTypeId would loop for ever: the timeout fails the test.
	<Fact>
	Public Sub CompilerErrorTypeIdIsInsertedOnceAndFoundAgain()
		Dim first, second As Integer
		Dim work As Task = Task.Run(Sub()
										first = ModDatabase.GetCompilerErrorTypeId("cs9999 ", False)
										second = ModDatabase.GetCompilerErrorTypeId("CS9999", False)
									End Sub)
		Assert.True(work.Wait(TimeSpan.FromSeconds(20)), "GetCompilerErrorTypeId did not return")
		Assert.NotEqual(0, first)
		Assert.Equal(first, second)
		Dim row As Hashtable = ModDatabase.GetRow("CompilerErrorType", first)
		Assert.Equal("CS9999", row("ErrorCode"))
		Assert.NotEqual(0, row("CompilerErrorSeverityId"))
	End Sub

	' The counts are read with GetInt32, so a count that is not an Int32 would come back as 0.
	<Fact>
	Public Sub ProblemCountCountsTheProjectsProblems()
		Dim p As New VBProjectFile()
		p.Id = ModDatabase.InsertProject("C:\src\App\App.vbproj")
		Dim other As Integer = ModDatabase.InsertProject("C:\src\Other\Other.vbproj")
		ModDatabase.InsertProjectProblem(p, ModProblemTypes.ProblemTypes.Project_Option_Strict_Off)
		ModDatabase.InsertProjectProblem(p, ModProblemTypes.ProblemTypes.Project_Option_Explicit_Off, "Option Explicit is Off")
		Assert.Equal(2, ModDatabase.GetNbrProblems(p.Id))
		Assert.Equal(0, ModDatabase.GetNbrProblems(other))
	End Sub

	' Update on a new row inserts it and takes its Id, so a second Update edits that row.
	<Fact>
	Public Sub UpdateOfANewRowReturnsTheInsertedId()
		Dim g As New ProjectGroupTable()
		g.Name = "List D"
		Dim id As Integer = g.Update()
		Assert.Equal(ModDatabase.GetProjectGroupNamed("List D"), id)
		Assert.Equal(id, g.Id)
		g.Name = "List E"
		Assert.Equal(id, g.Update())
		Assert.Equal(id, ModDatabase.GetProjectGroupNamed("List E"))
	End Sub
End Class
