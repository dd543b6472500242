' Tests of the reports of ModPrintReports on a converted project. Every Print* function ends in a
' modal print preview, so each report family's query is run here as the function runs it (its given
' SQL, through the same ModDatabase helpers and table classes), and its rows are checked against the
' project and against the columns that the function and the report's layout (reports\<name>.xml)
' read. A small project is converted once for the class, as frmConvertingMultipleProjects converts
' (VBProjectFile, FindVBCodeProblems, DoConversion), in a fresh database, into a project list.
Imports System.IO
Imports vbtocsdll

Public Class ConvertedProjectFixture
	Implements IDisposable

	Public ReadOnly Db As New DatabaseFixture
	Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "vbtocs-print-" & Guid.NewGuid().ToString("N"))
	Public ReadOnly Project As VBProjectFile
	Public ReadOnly GroupId As Integer

	Public Sub New()
		Directory.CreateDirectory(Folder)
		File.WriteAllText(Path.Combine(Folder, "Module1.vb"), "Module Module1" & vbCrLf & "    Sub Main()" & vbCrLf & _
			"        Dim c As New Counter" & vbCrLf & "        c.Value = 2" & vbCrLf & "        MsgBox(New Checker().Sign(c.Value))" & vbCrLf & _
			"    End Sub" & vbCrLf & "End Module" & vbCrLf)
		File.WriteAllText(Path.Combine(Folder, "Counter.vb"), "Public Class Counter" & vbCrLf & "    Private m_Value As Integer" & vbCrLf & _
			"    Public Event Changed(ByVal newValue As Integer)" & vbCrLf & "    Public Property Value() As Integer" & vbCrLf & _
			"        Get" & vbCrLf & "            Return m_Value" & vbCrLf & "        End Get" & vbCrLf & "        Set(ByVal value As Integer)" & vbCrLf & _
			"            m_Value = value" & vbCrLf & "            RaiseEvent Changed(value)" & vbCrLf & "        End Set" & vbCrLf & _
			"    End Property" & vbCrLf & "End Class" & vbCrLf)
		File.WriteAllText(Path.Combine(Folder, "Checker.vb"), "Public Class Checker" & vbCrLf & _
			"    Public Function Sign(ByVal x As Integer) As Integer" & vbCrLf & "        If x > 0 Then" & vbCrLf & "            Return 1" & vbCrLf & _
			"        End If" & vbCrLf & "    End Function" & vbCrLf & "End Class" & vbCrLf)
		Dim fileItems As String = ""
		For Each name As String In New String() {"Module1.vb", "Counter.vb", "Checker.vb"}
			fileItems &= "<File" & vbLf & "RelPath = """ & name & """" & vbLf & "SubType = ""Code""" & vbLf & "BuildAction = ""Compile""" & vbLf & "/>" & vbLf
		Next
		Dim projectFile As String = Path.Combine(Folder, "Printed.vbproj")
		File.WriteAllText(projectFile, _
			"<VisualStudioProject>" & vbLf & "<VisualBasic" & vbLf & "ProjectType = ""Local""" & vbLf & "ProductVersion = ""7.10.3077""" & vbLf & _
			"SchemaVersion = ""2.0""" & vbLf & "ProjectGuid = ""{" & Guid.NewGuid().ToString().ToUpper() & "}""" & vbLf & ">" & vbLf & _
			"<Build>" & vbLf & "<Settings" & vbLf & "AssemblyName = ""Printed""" & vbLf & "OutputType = ""Exe""" & vbLf & _
			"OptionExplicit = ""On""" & vbLf & "OptionStrict = ""On""" & vbLf & "RootNamespace = ""Printed""" & vbLf & _
			"StartupObject = ""Printed.Module1""" & vbLf & ">" & vbLf & "<Config" & vbLf & "Name = ""Debug""" & vbLf & _
			"DefineConstants = """"" & vbLf & "DefineDebug = ""true""" & vbLf & "DefineTrace = ""true""" & vbLf & "OutputPath = ""bin\""" & vbLf & "/>" & vbLf & _
			"</Settings>" & vbLf & "<References>" & vbLf & "<Reference" & vbLf & "Name = ""System""" & vbLf & "AssemblyName = ""System""" & vbLf & "/>" & vbLf & "</References>" & vbLf & _
			"<Imports>" & vbLf & "<Import Namespace = ""Microsoft.VisualBasic"" />" & vbLf & "<Import Namespace = ""System"" />" & vbLf & "</Imports>" & vbLf & _
			"</Build>" & vbLf & "<Files>" & vbLf & "<Include>" & vbLf & fileItems & "</Include>" & vbLf & "</Files>" & vbLf & _
			"</VisualBasic>" & vbLf & "</VisualStudioProject>" & vbLf)
		Dim currentDirectory As String = Directory.GetCurrentDirectory()
		ModMain.DetermineIfTrialVersion()
		GroupId = InsertProjectGroup("Printed")
		Project = New VBProjectFile(InsertProjectGroupProject(GroupId, projectFile))
		Project.FindVBCodeProblems(ModMain.ProblemType.Conversion_Problem)
		Project.DoConversion()
		Directory.SetCurrentDirectory(currentDirectory)
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		Db.Dispose()
		Directory.Delete(Folder, True)
	End Sub
End Class

<Collection("Database")>
Public Class PrintReportsTests
	Implements IClassFixture(Of ConvertedProjectFixture)

	Private ReadOnly m_Converted As ConvertedProjectFixture

	Public Sub New(ByVal converted As ConvertedProjectFixture)
		m_Converted = converted
		ModDatabase.Con = converted.Db.Connection
	End Sub

	Private ReadOnly Property Project() As VBProjectFile
		Get
			Return m_Converted.Project
		End Get
	End Property

	' The rows of a report's query; each column of the report's layout must find one of its fields
	' among them, and so must the columns the Print function itself reads.
	Private Shared Function Rows(ByVal dt As DataTable, ByVal layout As String, ByVal ParamArray readColumns() As String) As DataTable
		Assert.NotNull(dt)
		Dim doc As New Xml.XmlDocument
		doc.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "reports", layout & ".xml"))
		For Each column As Xml.XmlElement In doc.SelectNodes("/report/table/column")
			Dim fields() As String = column.GetAttribute("field").Split("|"c)
			Assert.True(Array.Exists(fields, Function(f As String) dt.Columns.Contains(f) OrElse Array.IndexOf(readColumns, "+" & f) >= 0), layout & ": no column " & column.GetAttribute("field"))
		Next
		For Each name As String In readColumns
			If Not name.StartsWith("+") Then Assert.True(dt.Columns.Contains(name), layout & ": no column " & name)
		Next
		Return dt
	End Function

	Private Shared Function Column(ByVal dt As DataTable, ByVal name As String) As String()
		Dim values As New List(Of String)
		For Each row As DataRow In dt.Rows
			values.Add(row(name).ToString())
		Next
		Return values.ToArray()
	End Function

	Private Shared Function Scalar(ByVal sql As String) As Integer
		Dim rdr As JetOleDb.OleDbDataReader = ModDatabase.ExecSelect(sql)
		rdr.Read()
		Dim value As Integer = CInt(rdr.GetValue(0))
		rdr.Close()
		Return value
	End Function

	Private Shared Function FileId(ByVal name As String) As Integer
		Return Scalar("select Id from File where NameWithoutDirectory = '" & name & "'")
	End Function

	' PrintProjectsInGroup's query with each of its sorts; the function totals p.Problems and p.Notes
	' and adds Problems and Notes columns for the total row.
	<Theory>
	<InlineData("ElapsedTime desc")>
	<InlineData("[VB Lines] desc")>
	<InlineData("[C# Compiler Errors] desc")>
	<InlineData("[p.Notes] desc")>
	<InlineData("[p.Problems] desc")>
	<InlineData("ProjectName")>
	<InlineData("ProjectStatus")>
	Public Sub ProjectsInList_ListTheConvertedProject(ByVal orderBy As String)
		Dim dt As DataTable = Rows(ExecSqlReturnDataTable("SELECT p.* " & _
		"FROM projectgroup AS pg, vprojects AS p, projectgroupproject AS pgp" & _
		" WHERE pg.id = " & m_Converted.GroupId & _
		" And pg.id = pgp.projectgroupid And pgp.projectid = p.id order by " & orderBy), "rptProjects", _
			"VB Lines", "C# Lines", "p.Problems", "p.Notes", "C# Compiler Errors", "ElapsedTime", "ProjectStatus", "ProjectNameWithoutDirectory", "ProjectName", "+Problems", "+Notes")
		Assert.Equal(New String() {"Printed.vbproj"}, Column(dt, "ProjectNameWithoutDirectory"))
		Assert.Equal(Scalar("select count(*) from Problem where ProjectId = " & Project.Id).ToString(), dt.Rows(0)("p.Problems").ToString())
		Assert.Equal("1", dt.Rows(0)("p.Notes").ToString())
		Assert.Equal("1", dt.Rows(0)("C# Compiler Errors").ToString())
	End Sub

	<Theory>
	<InlineData("ProjectNameWithoutDirectory")>
	<InlineData("Severity")>
	<InlineData("Problem")>
	Public Sub GroupProblems_ListTheProjectsProblems(ByVal orderBy As String)
		Dim dt As DataTable = Rows(ExecSqlReturnDataTable("SELECT pb.* " & _
		"FROM projectgroup AS pg, vprojects AS p, projectgroupproject AS pgp, vproblems as pb" & _
		" WHERE pg.id=" & m_Converted.GroupId & " And pg.id=pgp.projectgroupid And pgp.projectid=p.id and pb.projectid = p.id" & _
		" order by pb." & orderBy), "rptGroupProblems")
		Assert.Equal(Scalar("select count(*) from Problem where ProjectId = " & Project.Id), dt.Rows.Count)
		Assert.Contains("Event Declaration", Column(dt, "Problem"))
	End Sub

	<Theory>
	<InlineData("ProjectNameWithoutDirectory")>
	<InlineData("Severity")>
	<InlineData("NoteType")>
	Public Sub GroupNotes_ListTheProjectsNotes(ByVal orderBy As String)
		Dim dt As DataTable = Rows(ExecSqlReturnDataTable("SELECT n.* " & _
		"FROM projectgroup AS pg, vprojects AS p, projectgroupproject AS pgp, vnotes as n" & _
		" WHERE pg.id=" & m_Converted.GroupId & " And pg.id=pgp.projectgroupid And pgp.projectid=p.id and n.projectid = p.id" & _
		" order by n." & orderBy), "rptGroupNotes")
		Assert.Equal(New String() {"Return inserted"}, Column(dt, "NoteType"))
		Assert.Equal(New String() {"Checker.vb"}, Column(dt, "FileName"))
	End Sub

	' FixProjectErrorsDataTable reads File, C# Line Text and VB Line Text.
	<Theory>
	<InlineData("p.ProjectNameWithoutDirectory")>
	<InlineData("e.Severity")>
	<InlineData("[e.error nbr]")>
	Public Sub GroupErrors_ListTheProjectsCompilerErrors(ByVal orderBy As String)
		Dim dt As DataTable = Rows(ExecSqlReturnDataTable("SELECT e.*, p.* " & _
		"FROM projectgroup AS pg, vprojects AS p, projectgroupproject AS pgp, " & _
		" vcompilererrors as e" & _
		" WHERE pg.id=" & m_Converted.GroupId & " And pg.id=pgp.projectgroupid And pgp.projectid=p.id" & _
		" and e.projectid = p.id order by " & orderBy), "rptGroupErrors", "File", "C# Line Text", "VB Line Text")
		Assert.Equal(New String() {"CS0103"}, Column(dt, "Error Nbr"))
		Assert.Equal(New String() {"Printed.vbproj"}, Column(dt, "ProjectNameWithoutDirectory"))
	End Sub

	' PrintFilesInProject adds up the five counts with CInt and fills the total row by position.
	<Fact>
	Public Sub FilesInProject_ListEachFileWithItsCounts()
		Dim dt As DataTable = Rows(ExecStoredProcedureReturnDataTable("GetFilesInProject", New Object() {"proj_id", Project.Id}), "rptFilesInProject", "+Action")
		Assert.Equal(New String() {"FileName", "VBLinesOfCode", "CSLinesOfCode", "Problems", "Notes", "Errors"}, Array.ConvertAll(dt.Columns.Cast(Of DataColumn).ToArray(), Function(c As DataColumn) c.ColumnName))
		Assert.Equal(New String() {"Checker.vb", "Counter.vb", "Module1.vb"}, Column(dt, "FileName"))
		Assert.Equal(New String() {"0", "2", "0"}, Column(dt, "Problems"))
		Assert.Equal(New String() {"1", "0", "0"}, Column(dt, "Notes"))
		Assert.Equal(New String() {"0", "0", "1"}, Column(dt, "Errors"))
		For Each row As DataRow In dt.Rows
			Assert.True(CInt(row("VBLinesOfCode")) > 0 AndAlso CInt(row("CSLinesOfCode")) > 0)
		Next
	End Sub

	' The project's reports of frmProjectResults, and with a file id those of frmFileResults.
	<Fact>
	Public Sub ProjectProblems_ListTheirRows_AndAFileOnlyItsOwn()
		Dim nProblems As Integer = Scalar("select count(*) from Problem where ProjectId = " & Project.Id)
		For Each sql As String In New String() {"select * from vproblems" & " where " & "projectid = " & Project.Id & " order by severity", _
		                                        "select * from vproblems" & " where " & "projectid = " & Project.Id & " order by problem", _
		                                        "select * from vproblems where projectid=" & Project.Id & " order by file"}
			Assert.Equal(nProblems, Rows(ExecSqlReturnDataTable(sql), "rptProjectProblems").Rows.Count)
		Next
		Dim dt As DataTable = Rows(ExecSqlReturnDataTable("select * from vproblems" & " where " & "projectid = " & Project.Id & " and fileid = " & FileId("Counter.vb") & " order by problem"), "rptProjectProblems")
		Assert.Equal(New String() {"Event Declaration", "Raise Event"}, Column(dt, "Problem"))
		Assert.Equal(New String() {"Counter.vb", "Counter.vb"}, Column(dt, "File"))
	End Sub

	<Fact>
	Public Sub ProjectNotes_ListTheirRows_AndAFileOnlyItsOwn()
		For Each sql As String In New String() {"select * from vnotes where " & "projectid = " & Project.Id & " order by severity", _
		                                        "select * from vnotes where " & "projectid = " & Project.Id & " order by notetype", _
		                                        "select * from vnotes where projectid=" & Project.Id & " order by filename", _
		                                        "select * from vnotes where " & "projectid = " & Project.Id & " and fileid = " & FileId("Checker.vb") & " order by severity"}
			Dim dt As DataTable = Rows(ExecSqlReturnDataTable(sql), "rptProjectNotes")
			Assert.Equal(New String() {"Return inserted"}, Column(dt, "NoteType"))
			Assert.Equal(New String() {"Public Function Sign(ByVal x As Integer) As Integer"}, Column(dt, "VBLineText"))
		Next
		Assert.Equal(0, ExecSqlReturnDataTable("select * from vnotes where " & "projectid = " & Project.Id & " and fileid = " & FileId("Counter.vb") & " order by notetype").Rows.Count)
	End Sub

	' c.projectid and c.fileid are the view's fields so called (Jet's reading of the given SQL).
	<Fact>
	Public Sub ProjectErrors_ListTheirRows_AndAFileOnlyItsOwn()
		Dim moduleId As Integer = FileId("Module1.vb")
		For Each sql As String In New String() {"select * from vcompilererrors where " & "c.projectid = " & Project.Id & " order by severity", _
		                                        "select * from vcompilererrors where " & "c.projectid = " & Project.Id & " order by [error nbr]", _
		                                        "select * from vcompilererrors where " & "c.projectid = " & Project.Id & " order by file", _
		                                        "select * from vcompilererrors where " & "c.projectid = " & Project.Id & " and c.fileid = " & moduleId & " order by [error nbr]"}
			Dim dt As DataTable = Rows(ExecSqlReturnDataTable(sql), "rptProjectErrors", "File", "C# Line Text", "VB Line Text")
			Assert.Equal(New String() {"CS0103"}, Column(dt, "Error Nbr"))
			Assert.Contains("MessageBox", dt.Rows(0)("C# Line Text").ToString())
			Assert.Equal("MsgBox(New Checker().Sign(c.Value))", dt.Rows(0)("VB Line Text").ToString().Trim())
		Next
		Assert.Equal(0, ExecSqlReturnDataTable("select * from vcompilererrors where " & "c.projectid = " & Project.Id & " and c.fileid = " & FileId("Counter.vb") & " order by severity").Rows.Count)
	End Sub

	' PrintSideBySideCode reads the file's line cross reference (pairs of numbers), the VB file and
	' the C# file at TargetDirectory & TargetFileName.
	<Fact>
	Public Sub SideBySide_HasTheLinePairsAndBothFiles()
		Dim checker As VBFile = Project.FileForId(FileId("Checker.vb"))
		Dim xref() As String = checker.LineCrossRef
		Assert.NotNull(xref)
		Assert.Equal(0, xref.Length Mod 2)
		Dim vbLines() As String = Split(File.ReadAllText(checker.FileName).Replace(vbCrLf, vbLf), vbLf)
		Dim csLines() As String = Split(File.ReadAllText(checker.Project.TargetDirectory & checker.TargetFileName).Replace(vbCrLf, vbLf), vbLf)
		Dim pairs As New List(Of String)
		For idx As Integer = 0 To xref.Length - 1 Step 2
			If CInt(xref(idx + 1)) <> 0 Then pairs.Add(vbLines(CInt(xref(idx)) - 1).Trim & " | " & csLines(CInt(xref(idx + 1)) - 1).Trim)
		Next
		Assert.Contains("Public Function Sign(ByVal x As Integer) As Integer | public int Sign(int x)", pairs)
		Assert.Contains("Return 1 | return 1;", pairs)
	End Sub

	' Print on frmCompilerError, frmNote and frmProblem: one item's sheet, from the fields that
	' PrintCompilerError, PrintConversionNote and PrintProblem read.
	<Fact>
	Public Sub SingleItems_HaveTheFieldsTheirSheetsPrint()
		Dim ce As New CompilerErrorTable(Scalar("select Id from vcompilererrors where ProjectId = " & Project.Id))
		Assert.Equal("Error", ce.CompilerErrorSeverity.Description)
		Assert.Equal("CS0103", ce.ErrorNumber)
		Assert.Equal("Module1.vb", Path.GetFileName(ce.File.Name.Replace("\", "/")))
		Assert.Equal("MsgBox(New Checker().Sign(c.Value))", ce.VBLineText.Trim)
		Assert.Contains("MessageBox", ce.AfterLineText)
		Dim cn As New ConversionNoteTable(Scalar("select Id from ConversionNote where ProjectId = " & Project.Id))
		Assert.Equal("Return inserted", cn.ConversionNoteType.ShortDescription)
		Assert.Equal(Project.FileName, cn.Project.Name)
		Assert.Equal("Public Function Sign(ByVal x As Integer) As Integer", cn.VBLineText.Trim)
		Dim pb As New ProblemTable(Scalar("select pb.Id from Problem pb join ProblemType pt on pt.Id = pb.ProblemTypeId where pt.ShortDescription = 'Raise Event' and pb.ProjectId = " & Project.Id))
		Assert.Equal("Low", pb.ProblemSeverity.Description)
		Assert.Equal("Counter.vb", Path.GetFileName(pb.File.Name.Replace("\", "/")))
		Assert.Equal("RaiseEvent Changed(value)", pb.Line.Trim)
	End Sub

End Class
