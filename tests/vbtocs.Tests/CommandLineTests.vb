' Tests of vbtocscmd's jobs, run as a user runs it: ModCommandLine.Main with the arguments, from a
' folder holding a fresh vbtocs2.mdb, on small projects made in that folder. Trial mode as the
' program sets it (DetermineIfTrialVersion).
Imports System.IO
Imports System.Diagnostics

''' <summary>
''' The tests share process-wide state (Console.Out, the current directory and ModDatabase.Con), and
''' xUnit does not run tests of one collection in parallel, so no two tests here overlap.
''' </summary>
<Collection("Database")>
Public Class CommandLineTests
	Implements IDisposable

	''' <summary>
	''' xUnit builds a new instance of this class for each test, so every test gets its own folder
	''' and its own database, and nothing is left over from an earlier test.
	''' </summary>
	Private ReadOnly m_Folder As String = TempFolder("vbtocscmd-test-")

	Public Sub New()
		Directory.CreateDirectory(m_Folder)
		DatabaseFixture.MakeDatabase(Path.Combine(m_Folder, "vbtocs2.mdb"))
	End Sub

	''' <summary>
	''' Clears the connection the run left in ModDatabase.Con and moves the current directory out of
	''' m_Folder before deleting it. Run leaves the process inside this folder or a project folder
	''' below it, and on Windows a directory that is some process's current directory cannot be
	''' deleted.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		vbtocsdll.ModDatabase.Con = Nothing
		Directory.SetCurrentDirectory(Path.GetTempPath())
		Directory.Delete(m_Folder, True)
	End Sub

	' Runs the program from the database's folder (the conversion moves the current directory) and
	' returns what it printed.
	Private Function Run(ParamArray args() As String) As String
		Directory.SetCurrentDirectory(m_Folder)
		' Output is captured only for the length of Main. The Finally puts the real Console.Out
		' back even when Main throws, so later tests do not write into this test's StringWriter.
		Dim saved As TextWriter = Console.Out
		Dim sw As New StringWriter
		Console.SetOut(sw)
		Try
			vbtocscmd.ModCommandLine.Main(args)
		Finally
			Console.SetOut(saved)
		End Try
		' Strips backspace characters from the output so that a phrase such as "100% - 0 Compiler
		' Errors" is matched even if backspaces were printed between its parts.
		Return sw.ToString().Replace(vbBack, "")
	End Function

	''' <summary>
	''' Builds a project in a subfolder named after the project and returns its project file's path,
	''' which Run takes as its argument. Module1 uses the Counter class from the other file, so the
	''' conversion has to resolve a type across files.
	''' </summary>
	Private Function MakeSmallProject(ByVal name As String) As String
		Return MakeProject(Path.Combine(m_Folder, name), name, "On", _
			"Module1.vb", "Module Module1" & vbCrLf & "    Sub Main()" & vbCrLf & "        Dim c As New Counter" & vbCrLf & _
				"        c.Add(2)" & vbCrLf & "        If c.Total > 1 Then" & vbCrLf & "            Console.WriteLine(""big"")" & vbCrLf & _
				"        End If" & vbCrLf & "    End Sub" & vbCrLf & "End Module" & vbCrLf, _
			"Counter.vb", "Public Class Counter" & vbCrLf & "    Private m_Total As Integer" & vbCrLf & _
				"    Public ReadOnly Property Total() As Integer" & vbCrLf & "        Get" & vbCrLf & "            Return m_Total" & vbCrLf & _
				"        End Get" & vbCrLf & "    End Property" & vbCrLf & "    Public Sub Add(ByVal n As Integer)" & vbCrLf & _
				"        m_Total = m_Total + n" & vbCrLf & "    End Sub" & vbCrLf & "End Class" & vbCrLf)
	End Function

	' Runs sqlite3 on the test's database, as the GUI's steps would have left it.
	Private Sub Sql(ByVal text As String)
		' The database path and the SQL are each wrapped in double quotes, and any quote inside
		' the SQL is escaped as a backslash and a quote, so that sqlite3 receives the SQL as one
		' argument. For example, the SQL text `a "b"` is passed as `"a \"b\""`. A nonzero exit
		' code fails the test at this point, not later at a confusing assert.
		Dim psi As New ProcessStartInfo("sqlite3", """" & Path.Combine(m_Folder, "vbtocs2.mdb") & """ """ & text.Replace("""", "\""") & """")
		psi.UseShellExecute = False
		Using p As Process = Process.Start(psi)
			p.WaitForExit()
			Assert.Equal(0, p.ExitCode)
		End Using
	End Sub

	<Fact>
	Public Sub NoArguments_PrintsTheUsage()
		' With no arguments only the usage text is printed; the assert on "Elapsed time was"
		' checks that no conversion run was timed.
		Dim output As String = Run()
		Assert.Contains("For Converting Visual Basic 2002/2003 Projects", output)
		Assert.Contains("Usage: vbtocscmd [project name] [solution name] [project group name]...", output)
		Assert.DoesNotContain("Elapsed time was", output)
	End Sub

	<Fact>
	Public Sub Vs2003Project_IsConvertedIntoCsFolderAndCompiled()
		Dim projectFile As String = MakeSmallProject("Small")
		Dim output As String = Run(projectFile)
		Assert.Contains("Converting Small.vbproj", output)
		Assert.Contains("100% - 0 Compiler Errors", output)
		' The text must end right after "converted."; a line reporting unconverted projects would
		' add "  N projects not converted" there.
		Assert.Contains("1 project converted." & Environment.NewLine, output)
		Assert.Contains("Elapsed time was: ", output)
		' Converted files are written to a CS folder next to the project file, under the same base
		' names: Module1.vb becomes Module1.cs.
		Dim cs As String = Path.Combine(Path.GetDirectoryName(projectFile), "CS")
		Assert.True(File.Exists(Path.Combine(cs, "Small.csproj")))
		Assert.Contains("if (c.Total > 1)", File.ReadAllText(Path.Combine(cs, "Module1.cs")))
		Assert.Contains("public int Total", File.ReadAllText(Path.Combine(cs, "Counter.cs")))
	End Sub

	' Two files importing the same namespace: each converted file keeps its using.
	<Fact>
	Public Sub SameImportsInTwoFiles_EachFileKeepsItsUsing()
		Dim body As String = "    Public Function F(ByVal s As String) As String" & vbCrLf & "        Return Path.GetFileName(s)" & vbCrLf & _
			"    End Function" & vbCrLf & "End Class" & vbCrLf
		Dim projectFile As String = MakeProject(Path.Combine(m_Folder, "Twice"), "Twice", "On", _
			"A.vb", "Imports System.IO" & vbCrLf & "Public Class A" & vbCrLf & body, _
			"B.vb", "Imports System.IO" & vbCrLf & "Public Class B" & vbCrLf & body)
		Dim output As String = Run(projectFile)
		Assert.Contains("100% - 0 Compiler Errors", output)
		' B.cs is the file read, because its import is the same one that A.vb already brought in.
		Assert.Contains("using System.IO;", File.ReadAllText(Path.Combine(Path.GetDirectoryName(projectFile), "CS", "B.cs")))
	End Sub

	<Fact>
	Public Sub Vs2005Project_IsRefusedForItsCriticalProblem()
		Dim dir As String = Path.Combine(m_Folder, "New")
		Directory.CreateDirectory(dir)
		File.WriteAllText(Path.Combine(dir, "Module1.vb"), "Module Module1" & vbCrLf & "End Module" & vbCrLf)
		Dim projectFile As String = Path.Combine(dir, "New.vbproj")
		' The project file is written by hand in the MSBuild schema, not by MakeProject. The run
		' must refuse it before any output is made, which the missing CS folder checked below
		' confirms.
		File.WriteAllText(projectFile, "<Project xmlns=""http://schemas.microsoft.com/developer/msbuild/2003""><PropertyGroup>" & _
			"<ProductVersion>8.0.50727</ProductVersion><RootNamespace>New</RootNamespace><AssemblyName>New</AssemblyName>" & _
			"</PropertyGroup><ItemGroup><Compile Include=""Module1.vb"" /></ItemGroup></Project>")
		Dim output As String = Run(projectFile)
		Assert.Contains("Project " & projectFile & " Has Critical Problems and Cannot be Converted", output)
		Assert.Contains("0 projects converted.  1 projects not converted", output)
		Assert.False(Directory.Exists(Path.Combine(dir, "CS")))
	End Sub

	<Fact>
	Public Sub MissingProject_IsNotFoundAndCountedNotConverted()
		' The Gone folder is never created, so the program is given a path that does not exist.
		' The project still counts as one that was not converted.
		Dim projectFile As String = Path.Combine(m_Folder, "Gone", "Gone.vbproj")
		Dim output As String = Run(projectFile)
		Assert.Contains("Error - Project " & projectFile & " Not Found", output)
		Assert.Contains("0 projects converted.  1 projects not converted", output)
	End Sub

	<Fact>
	Public Sub Solution_ConvertsEachProject_AndAMissingOneDoesNotExist()
		MakeSmallProject("One")
		MakeSmallProject("Two")
		Dim sln As String = Path.Combine(m_Folder, "Both.sln")
		' The project paths in the solution are relative, so One\One.vbproj is resolved against
		' the solution's folder, m_Folder, where MakeSmallProject put both projects.
		File.WriteAllText(sln, "Microsoft Visual Studio Solution File, Format Version 8.00" & vbCrLf & _
			"Project(""{F184B08F-C81C-45F6-A57F-5ABD9991F28F}"") = ""One"", ""One\One.vbproj"", ""{00000000-0000-0000-0000-000000000001}""" & vbCrLf & "EndProject" & vbCrLf & _
			"Project(""{F184B08F-C81C-45F6-A57F-5ABD9991F28F}"") = ""Two"", ""Two\Two.vbproj"", ""{00000000-0000-0000-0000-000000000002}""" & vbCrLf & "EndProject" & vbCrLf)
		Dim missing As String = Path.Combine(m_Folder, "None.sln")
		Dim output As String = Run(sln, missing)
		Assert.Contains("Converting projects in solution " & sln, output)
		Assert.Contains("Converting One.vbproj", output)
		Assert.Contains("Converting Two.vbproj", output)
		Assert.Contains("Error - Solution " & missing & " Doesn't Exist", output)
		' The count is 2 and nothing follows it on that line, so the solution that does not exist
		' is reported but is not counted as an unconverted project.
		Assert.Contains("2 projects converted." & Environment.NewLine, output)
	End Sub

	<Fact>
	Public Sub ProjectGroup_ByNameConvertsItsProjects_AndAnUnknownNameIsNotFound()
		Dim projectFile As String = MakeSmallProject("Grouped")
		' The tables start empty in the fresh database, so the first Project row and the first
		' ProjectGroup row both get id 1. That is why the link row can use the pair (1, 1).
		Sql("insert into Project (Name, NameWithoutDirectory, ProjectStatusId) values ('" & projectFile & "', 'Grouped.vbproj', 1);" & _
			"insert into ProjectGroup (Name) values ('My Group');" & _
			"insert into ProjectGroupProject (ProjectGroupId, ProjectId) values (1, 1);")
		' "My Group" holds a space but is passed as a single argument. The unknown group is
		' reported, and the known group is still converted.
		Dim output As String = Run("My Group", "No Such Group")
		Assert.Contains("Converting project group My Group", output)
		Assert.Contains("Converting Grouped.vbproj", output)
		Assert.Contains("Error - Project Group No Such Group Not Found", output)
		Assert.Contains("1 project converted." & Environment.NewLine, output)
	End Sub

	<Fact>
	Public Sub Web_ConvertsTheWebProjectGroups()
		Dim projectFile As String = MakeSmallProject("Webbed")
		' 'Other' gets id 1 and 'Web Group' gets id 2. Only group 2 holds the project and is
		' listed in WebProjectGroup, so /WEB must convert Web Group and leave Other alone.
		Sql("insert into Project (Name, NameWithoutDirectory, ProjectStatusId) values ('" & projectFile & "', 'Webbed.vbproj', 1);" & _
			"insert into ProjectGroup (Name) values ('Other');" & _
			"insert into ProjectGroup (Name) values ('Web Group');" & _
			"insert into ProjectGroupProject (ProjectGroupId, ProjectId) values (2, 1);" & _
			"insert into WebProjectGroup (ProjectGroupId) values (2);")
		Dim output As String = Run("/WEB")
		Assert.Contains("Converting project group Web Group", output)
		Assert.DoesNotContain("Converting project group Other", output)
		Assert.Contains("1 project converted.", output)
	End Sub

	<Fact>
	Public Sub TrialVersion_RefusesAProjectOverTheLineLimit()
		Dim text As New System.Text.StringBuilder("Module Module1" & vbCrLf & "    Sub Main()" & vbCrLf)
		' The 710 WriteLine lines plus the 4 lines around them make 714 lines, which is more than
		' the 700-line trial limit. The run is in trial mode because the program sets that mode
		' itself.
		For i As Integer = 1 To 710
			text.Append("        Console.WriteLine(" & i & ")" & vbCrLf)
		Next
		text.Append("    End Sub" & vbCrLf & "End Module" & vbCrLf)
		Dim projectFile As String = MakeProject(Path.Combine(m_Folder, "Big"), "Big", "On", "Module1.vb", text.ToString())
		Dim output As String = Run(projectFile)
		Assert.Contains("Error - Trial Limit of 700 Lines Exceeded", output)
		Assert.Contains("0 projects converted.  1 projects not converted", output)
		' No Module1.cs may exist, so the limit is applied before any converted file is written.
		Assert.False(File.Exists(Path.Combine(Path.GetDirectoryName(projectFile), "CS", "Module1.cs")))
	End Sub

End Class
