' Tests of the rules behind Convert Project (modVbtocs.ConvertProject, frmCheckingStatus,
' frmConverting, frmProjectResults and the detail forms), on the small project that
' ConvertedProjectFixture converts once. Forms are built and fed events, or shown non-modally and
' closed; no dialog opens.
Imports System.IO
Imports vbtocsdll

<Collection("Database")>
Public Class ConvertProjectTests
	Implements IClassFixture(Of ConvertedProjectFixture)

	Private ReadOnly m_Converted As ConvertedProjectFixture

	Public Sub New(ByVal converted As ConvertedProjectFixture)
		m_Converted = converted
		ModDatabase.Con = converted.Db.Connection
	End Sub

	' The rows of a saved query for this project (and a category id where the query takes one).
	Private Function Rows(ByVal queryName As String, ByVal ParamArray values() As Integer) As ArrayList
		Dim cmd As New JetOleDb.OleDbCommand(queryName, ModDatabase.Con)
		cmd.CommandType = CommandType.StoredProcedure
		cmd.Parameters.Add(New JetOleDb.OleDbParameter("project_id", m_Converted.Project.Id))
		For Each v As Integer In values
			cmd.Parameters.Add(New JetOleDb.OleDbParameter("category_id", v))
		Next
		Dim result As New ArrayList
		Dim dr As JetOleDb.OleDbDataReader = cmd.ExecuteReader()
		While dr.Read()
			Dim row As New Hashtable
			For i As Integer = 0 To dr.FieldCount - 1
				row(i) = dr.GetValue(i)
				row(dr.GetName(i)) = dr.GetValue(i)
			Next
			result.Add(row)
		End While
		dr.Close()
		Return result
	End Function

	' Convert Project: a 2005 project file is told apart from a 2002/2003 one.
	<Fact>
	Public Sub VersionGate_TellsA2005ProjectFromA2003One()
		Dim file2005 As String = Path.Combine(m_Converted.Folder, "New2005.vbproj")
		File.WriteAllText(file2005, "<Project xmlns=""http://schemas.microsoft.com/developer/msbuild/2003"">" & vbCrLf & _
			"<PropertyGroup><ProductVersion>8.0.50727</ProductVersion></PropertyGroup>" & vbCrLf & "</Project>" & vbCrLf)
		Assert.True(ModMain.IsVS2005ProjectFile(file2005))
		Assert.False(ModMain.IsVS2005ProjectFile(m_Converted.Project.FileName))
	End Sub

	' Convert Project prompts with frmAlreadyConverted only for a project stored as converted.
	<Fact>
	Public Sub AlreadyConverted_OnlyAConvertedProjectIsFound()
		Assert.True(ProjectTable.Exists(m_Converted.Project.FileName))
		Assert.True(New ProjectTable(m_Converted.Project.FileName).IsConverted)
		Dim other As String = Path.Combine(m_Converted.Folder, "Other.vbproj")
		ModDatabase.InsertProject(other)
		Assert.True(ProjectTable.Exists(other))
		Assert.False(New ProjectTable(other).IsConverted)
	End Sub

	' frmCheckingStatus counts each problem under its severity and, when checking is done, shows the
	' worst severity's warning; a critical problem disables Convert Anyway. (The action is Pause, so
	' nothing converts by itself.)
	<Fact>
	Public Sub CheckingStatus_WorstSeverityDecides()
		Dim oldAction As AfterCheckingActionType = ApplicationSettings.AfterCheckingForProblemsAction
		ApplicationSettings.AfterCheckingForProblemsAction = AfterCheckingActionType.Pause_to_Review_Potential_Problems
		Try
			Using frm As New vbtocs.frmCheckingStatus("")
				frm.CheckCodeEventHandler(ConversionEventType.ConversionProblem, ModProblemTypes.ProblemTypes.Untyped_Argument, Nothing, "")
				frm.CheckCodeEventHandler(ConversionEventType.ConversionProblem, ModProblemTypes.ProblemTypes.Project_Option_Strict_Off, Nothing, "")
				frm.CheckCodeEventHandler(ConversionEventType.DoneChecking, Nothing, Nothing, "")
				Dim lv As ListView = CType(Find(frm, "lvSeverity"), ListView)
				Assert.Equal("1", lv.Items(1).SubItems(1).Text)
				Assert.Equal("1", lv.Items(2).SubItems(1).Text)
				Assert.Equal("2", lv.Items(4).SubItems(1).Text)
				Assert.Equal("High Severity Problems Found", frm.Text)
				Assert.True(Find(frm, "btnConvert").Enabled)
			End Using
			Using frm As New vbtocs.frmCheckingStatus("")
				frm.CheckCodeEventHandler(ConversionEventType.ConversionProblem, ModProblemTypes.ProblemTypes.No_VB_Files_in_Project, Nothing, "")
				frm.CheckCodeEventHandler(ConversionEventType.DoneChecking, Nothing, Nothing, "")
				Assert.Equal("Critical Problems Found", frm.Text)
				Assert.False(Find(frm, "btnConvert").Enabled)
			End Using
		Finally
			ApplicationSettings.AfterCheckingForProblemsAction = oldAction
		End Try
	End Sub

	' frmConverting counts compiler errors per compile pass: the result shows those of the last pass.
	<Fact>
	Public Sub Converting_ShowsTheLastCompilePassErrors()
		Dim oldAction As AfterConvertingActionType = ApplicationSettings.AfterConvertingAction
		ApplicationSettings.AfterConvertingAction = AfterConvertingActionType.Pause_to_Review_Conversion_Statistics
		Try
			Using frm As New vbtocs.frmConverting(m_Converted.Project)
				frm.ConversionEventHandler(ConversionEventType.CompileStarted, Nothing, Nothing, "")
				frm.ConversionEventHandler(ConversionEventType.CompilerError, Nothing, Nothing, "")
				frm.ConversionEventHandler(ConversionEventType.CompilerError, Nothing, Nothing, "")
				frm.ConversionEventHandler(ConversionEventType.CompileStarted, Nothing, Nothing, "")
				frm.ConversionEventHandler(ConversionEventType.CompilerError, Nothing, Nothing, "")
				frm.ConversionEventHandler(ConversionEventType.ConversionNote, Nothing, Nothing, "")
				frm.ConversionEventHandler(ConversionEventType.ConversionDone, Nothing, Nothing, "")
				Assert.Equal("1", Find(frm, "lblCompilerErrors").Text)
				Assert.Equal("1", Find(frm, "lblConversionNotes").Text)
				Assert.Equal(CStr(m_Converted.Project.NbrPhysicalLines()), Find(frm, "lblVBLines").Text)
			End Using
		Finally
			ApplicationSettings.AfterConvertingAction = oldAction
		End Try
	End Sub

	' frmProjectResults: each panel's count query adds up to the panel's title count, and the file
	' summary has a row per file with the numbers that its totals row sums.
	<Fact>
	Public Sub ResultsQueries_ReturnTheConvertedProjectsRows()
		Dim id As Integer = m_Converted.Project.Id
		For Each pair As Object() In New Object() { _
				New Object() {"ProblemCountsBySeverity", ModDatabase.GetNbrProblems(id)}, _
				New Object() {"NoteCountsBySeverity", ModDatabase.GetNbrNotes(id)}, _
				New Object() {"CompilerErrorCountsBySeverity", ModDatabase.GetNbrCompilerErrors(id)}}
			Dim total As Integer = 0
			For Each row As Hashtable In Rows(CStr(pair(0)))
				total += CInt(row(3))
			Next
			Assert.Equal(CInt(pair(1)), total)
		Next
		Assert.True(ModDatabase.GetNbrProblems(id) > 0)
		Dim files As ArrayList = Rows("GetFileSummary", 0)
		Assert.Equal(3, files.Count)
		Dim vbLines As Integer = 0
		For Each row As Hashtable In files
			Assert.Equal("Convert", row("Action"))
			vbLines += CInt(row("VB Lines"))
			For Each column As String In New String() {"C# Lines", "Problems", "Notes", "Lines in Error"}
				Assert.True(IsNumeric(row(column)), column)
			Next
		Next
		Assert.Equal(m_Converted.Project.NbrPhysicalLines(), vbLines)
	End Sub

	' A detail row's id opens its form on that very row.
	<Fact>
	Public Sub DetailForms_ShowTheRowTheyAreOpenedFor()
		Dim id As Integer = m_Converted.Project.Id
		Dim problem As Hashtable = CType(Rows("ProblemsForAllSeverities", 0)(0), Hashtable)
		Using frm As New vbtocs.frmProblem(id, CInt(problem(0)))
			frm.Show()
			Assert.Equal(CStr(problem("Problem")), Find(frm, "lblProblem").Text)
			Assert.Equal(CStr(problem("Severity")), Find(frm, "lblSeverity").Text)
		End Using
		Dim note As Hashtable = CType(Rows("NotesForAllSeverities", 0)(0), Hashtable)
		Using frm As New vbtocs.frmNote(id, CInt(note(0)))
			frm.Show()
			Assert.Equal(CStr(note("Note Type")), Find(frm, "lblNoteType").Text)
			Assert.Equal(CStr(note("VB Line")), Find(frm, "lblVbLine").Text)
		End Using
	End Sub
End Class
