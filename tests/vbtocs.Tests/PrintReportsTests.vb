' Tests of the reports of ModPrintReports on a converted project. Each report is run by calling its
' Print function, which ends in a modal print preview of a daReport.DaPrintDocument: while the preview
' is open, a timer takes the parameters and the "printTable" rows handed to the document, then closes
' the preview. A small project is converted once for the class, as frmConvertingMultipleProjects
' converts (VBProjectFile, FindVBCodeProblems, DoConversion), in a fresh database, into a project list.
Imports System.IO
Imports System.Reflection
Imports vbtocs
Imports vbtocsdll

Public Class ConvertedProjectFixture
	Implements IDisposable

	Public ReadOnly Db As New DatabaseFixture
	Public ReadOnly Folder As String = TempFolder("vbtocs-print-")
	Public ReadOnly Project As VBProjectFile
	Public ReadOnly GroupId As Integer
	' The Print functions read their layouts from ApplicationStartupPath() & "reports\"; in the test host
	' that is the SDK's test host folder, so the layouts of the test output are put there for the class.
	Private ReadOnly m_Reports As String = Path.Combine(Application.StartupPath, "reports")
	Private ReadOnly m_CopiedReports As Boolean = Not Directory.Exists(m_Reports)

	Public Sub New()
		If m_CopiedReports Then
			Directory.CreateDirectory(m_Reports)
			For Each layout As String In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "reports"))
				File.Copy(layout, Path.Combine(m_Reports, Path.GetFileName(layout)))
			Next
		End If
		Dim projectFile As String = MakeProject(Folder, "Printed", "On", _
			"Module1.vb", "Module Module1" & vbCrLf & "    Sub Main()" & vbCrLf & _
			"        Dim c As New Counter" & vbCrLf & "        c.Value = 2" & vbCrLf & "        MsgBox(New Checker().Sign(c.Value))" & vbCrLf & _
			"    End Sub" & vbCrLf & "End Module" & vbCrLf, _
			"Counter.vb", "Public Class Counter" & vbCrLf & "    Private m_Value As Integer" & vbCrLf & _
			"    Public Event Changed(ByVal newValue As Integer)" & vbCrLf & "    Public Property Value() As Integer" & vbCrLf & _
			"        Get" & vbCrLf & "            Return m_Value" & vbCrLf & "        End Get" & vbCrLf & "        Set(ByVal value As Integer)" & vbCrLf & _
			"            m_Value = value" & vbCrLf & "            RaiseEvent Changed(value)" & vbCrLf & "        End Set" & vbCrLf & _
			"    End Property" & vbCrLf & "End Class" & vbCrLf, _
			"Checker.vb", "Public Class Checker" & vbCrLf & _
			"    Public Function Sign(ByVal x As Integer) As Integer" & vbCrLf & "        If x > 0 Then" & vbCrLf & "            Return 1" & vbCrLf & _
			"        End If" & vbCrLf & "    End Function" & vbCrLf & "End Class" & vbCrLf)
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
		If m_CopiedReports Then Directory.Delete(m_Reports, True)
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

	' What a Print function handed its DaPrintDocument.
	Private Class Printed
		Public Parms As Hashtable
		Public Table As DataTable
		Public Layout As Xml.XmlElement
	End Class

	' Runs print on this thread; a timer here finds the preview it opens, reads its document and closes
	' it. A modal form still open after 30 s is closed, so that the test fails instead of hanging.
	Private Shared Function Preview(ByVal print As Action) As Printed
		Dim result As Printed = Nothing
		Dim watch As Stopwatch = Stopwatch.StartNew()
		Dim before() As Form = Application.OpenForms.Cast(Of Form).ToArray()
		Using timer As New Timer
			timer.Interval = 100
			AddHandler timer.Tick, Sub()
				For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray()
					Dim dlg As PrintPreviewDialog = TryCast(frm, PrintPreviewDialog)
					If dlg IsNot Nothing AndAlso dlg.Visible AndAlso result Is Nothing Then
						result = New Printed With {.Parms = DocField(dlg.Document, "m_Parameters"), .Table = DocField(dlg.Document, "m_Tables")("printTable"), .Layout = DocField(dlg.Document, "m_Layout")}
						dlg.Close()
					ElseIf frm.Modal AndAlso watch.Elapsed.TotalSeconds > 30 Then
						frm.Close()
					End If
				Next
			End Sub
			timer.Start()
			print()
		End Using
		' Nothing disposes the closed preview (nor the printing status form it may leave); they would stay in Application.OpenForms.
		For Each frm As Form In Application.OpenForms.Cast(Of Form).Except(before).ToArray()
			frm.Dispose()
		Next
		Assert.True(result IsNot Nothing, "no print preview opened")
		' Each column of the report's layout (reports\<name>.xml, read by setXML) must find one of its fields.
		For Each column As Xml.XmlElement In result.Layout.SelectNodes("table/column")
			Assert.True(Array.Exists(column.GetAttribute("field").Split("|"c), Function(f As String) result.Table.Columns.Contains(f)), "no column " & column.GetAttribute("field"))
		Next
		Return result
	End Function

	Private Shared Function DocField(ByVal doc As Object, ByVal name As String) As Object
		Return GetType(daReport.DaPrintDocument).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(doc)
	End Function

	Private Shared Function Column(ByVal dt As DataTable, ByVal name As String) As String()
		Return dt.Rows.Cast(Of DataRow).Select(Function(row As DataRow) row(name).ToString()).ToArray()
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

	Private ReadOnly Property NProblems() As Integer
		Get
			Return Scalar("select count(*) from Problem where ProjectId = " & Project.Id)
		End Get
	End Property

	' The default sort, and the bracketed [p.Notes] one; the function adds a TOTAL row last.
	<Theory>
	<InlineData(ProjectReportType.ByProjectName)>
	<InlineData(ProjectReportType.ByNbrNotes)>
	Public Sub ProjectsInGroup_ListTheProjectAndATotal(ByVal reportType As ProjectReportType)
		Dim p As Printed = Preview(Sub() PrintProjectsInGroup(m_Converted.GroupId, reportType))
		Assert.Equal("Printed", p.Parms("projectListName"))
		Assert.Equal(New String() {"Printed.vbproj", ""}, Column(p.Table, "ProjectNameWithoutDirectory"))
		Dim total As DataRow = p.Table.Rows(1)
		Assert.Equal("TOTAL", total("ProjectStatus"))
		Assert.Equal(NProblems.ToString(), total("Problems").ToString())
		Assert.Equal("1", total("Notes").ToString())
		Assert.Equal("1", total("C# Compiler Errors").ToString())
		Assert.Equal(p.Table.Rows(0)("VB Lines").ToString(), total("VB Lines").ToString())
	End Sub

	<Fact>
	Public Sub GroupReports_ListTheProjectsProblemsNotesAndErrors()
		Dim p As Printed = Preview(Sub() PrintGroupProblems(m_Converted.GroupId, GroupProblemsReportType.BySeverity))
		Assert.Equal(NProblems, p.Table.Rows.Count)
		Assert.Contains("Event Declaration", Column(p.Table, "Problem"))
		p = Preview(Sub() PrintGroupNotes(m_Converted.GroupId, GroupNotesReportType.ByType))
		Assert.Equal(New String() {"Return inserted"}, Column(p.Table, "NoteType"))
		Assert.Equal(New String() {"Checker.vb"}, Column(p.Table, "FileName"))
		p = Preview(Sub() PrintGroupErrors(m_Converted.GroupId, GroupErrorsReportType.ByErrorCode))
		Assert.Equal(New String() {"CS0103"}, Column(p.Table, "Error Nbr"))
		Assert.Equal(New String() {"Printed.vbproj"}, Column(p.Table, "ProjectNameWithoutDirectory"))
	End Sub

	<Fact>
	Public Sub FilesInProject_ListEachFileAndATotal()
		Dim p As Printed = Preview(Sub() PrintFilesInProject(Project))
		Assert.Equal(New String() {"Checker.vb", "Counter.vb", "Module1.vb", ""}, Column(p.Table, "FileName"))
		Assert.Equal(New String() {"0", "2", "0", "2"}, Column(p.Table, "Problems"))
		Assert.Equal(New String() {"1", "0", "0", "1"}, Column(p.Table, "Notes"))
		Assert.Equal(New String() {"0", "0", "1", "1"}, Column(p.Table, "Errors"))
		Assert.Equal(New String() {"Convert", "Convert", "Convert", "TOTAL"}, Column(p.Table, "Action"))
	End Sub

	' The project's reports of frmProjectResults, and with a file id those of frmFileResults.
	<Fact>
	Public Sub ProjectProblems_ListTheirRows_AndAFileOnlyItsOwn()
		For Each print As Action In New Action() {Sub() PrintProblemsBySeverity(Project), Sub() PrintProblemsByType(Project), Sub() PrintProblemsByFile(Project)}
			Assert.Equal(NProblems, Preview(print).Table.Rows.Count)
		Next
		Dim p As Printed = Preview(Sub() PrintProblemsByType(Project, FileId("Counter.vb")))
		Assert.Equal(New String() {"Event Declaration", "Raise Event"}, Column(p.Table, "Problem"))
		Assert.Equal(New String() {"Counter.vb", "Counter.vb"}, Column(p.Table, "File"))
	End Sub

	<Fact>
	Public Sub ProjectNotes_ListTheirRows_AndAFileOnlyItsOwn()
		For Each print As Action In New Action() {Sub() PrintNotesBySeverity(Project), Sub() PrintNotesByType(Project), Sub() PrintNotesByFile(Project), Sub() PrintNotesBySeverity(Project, FileId("Checker.vb"))}
			Dim p As Printed = Preview(print)
			Assert.Equal(New String() {"Return inserted"}, Column(p.Table, "NoteType"))
			Assert.Equal(New String() {"Public Function Sign(ByVal x As Integer) As Integer"}, Column(p.Table, "VBLineText"))
		Next
		Assert.Equal(0, Preview(Sub() PrintNotesByType(Project, FileId("Counter.vb"))).Table.Rows.Count)
	End Sub

	<Fact>
	Public Sub ProjectErrors_ListTheirRows_AndAFileOnlyItsOwn()
		For Each print As Action In New Action() {Sub() PrintCompilerErrorsBySeverity(Project), Sub() PrintCompilerErrorsByErrorCode(Project), Sub() PrintCompilerErrorsByFile(Project), Sub() PrintCompilerErrorsByErrorCode(Project, FileId("Module1.vb"))}
			Dim p As Printed = Preview(print)
			Assert.Equal(New String() {"CS0103"}, Column(p.Table, "Error Nbr"))
			Assert.Contains("MessageBox", p.Table.Rows(0)("C# Line Text").ToString())
			Assert.Equal("MsgBox(New Checker().Sign(c.Value))", p.Table.Rows(0)("VB Line Text").ToString())
		Next
		Assert.Equal(0, Preview(Sub() PrintCompilerErrorsBySeverity(Project, FileId("Counter.vb"))).Table.Rows.Count)
	End Sub

	<Fact>
	Public Sub SideBySide_PairsTheVBAndCSharpLines()
		Dim checker As VBFile = Project.FileForId(FileId("Checker.vb"))
		Dim p As Printed = Preview(Sub() PrintSideBySideCode(checker))
		Assert.Equal(checker.FileName, p.Parms("fileName"))
		Dim pairs() As String = p.Table.Rows.Cast(Of DataRow).Select(Function(row As DataRow) row("VBLineText").ToString().Trim() & " | " & row("CSLineText").ToString().Trim()).ToArray()
		Assert.Contains("Public Function Sign(ByVal x As Integer) As Integer | public int Sign(int x)", pairs)
		Assert.Contains("Return 1 | return 1;", pairs)
	End Sub

	' Print on frmCompilerError, frmNote and frmProblem: one item's sheet, from parameters only.
	<Fact>
	Public Sub SingleItems_SheetsGetTheItemsFields()
		Dim p As Printed = Preview(Sub() PrintCompilerError(Scalar("select Id from vcompilererrors where ProjectId = " & Project.Id)))
		Assert.Equal("Error", p.Parms("severity"))
		Assert.Equal("CS0103", p.Parms("errorNbr"))
		Assert.Equal("MsgBox(New Checker().Sign(c.Value))", p.Parms("vbLine"))
		Assert.Contains("MessageBox", CStr(p.Parms("csLine")))
		p = Preview(Sub() PrintConversionNote(Scalar("select Id from ConversionNote where ProjectId = " & Project.Id)))
		Assert.Equal("Return inserted", p.Parms("type"))
		Assert.Equal(Project.FileName, p.Parms("projectName"))
		Assert.Equal("Public Function Sign(ByVal x As Integer) As Integer", p.Parms("vbLine"))
		p = Preview(Sub() PrintProblem(Scalar("select pb.Id from Problem pb join ProblemType pt on pt.Id = pb.ProblemTypeId where pt.ShortDescription = 'Raise Event' and pb.ProjectId = " & Project.Id)))
		Assert.Equal("Low", p.Parms("severity"))
		Assert.Equal("Counter.vb", Path.GetFileName(p.Parms("fileName").Replace("\", "/")))
		Assert.Equal("RaiseEvent Changed(value)", p.Parms("vbLine"))
	End Sub

End Class
