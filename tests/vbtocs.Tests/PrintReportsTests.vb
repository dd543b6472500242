' Tests of the reports of ModPrintReports on a converted project. Each report is run by calling its
' Print function, which runs its query, reads its layout and ends in a modal print preview of a
' daReport.DaPrintDocument, which a timer closes. A small project is converted once for the class, as
' frmConvertingMultipleProjects converts (VBProjectFile, FindVBCodeProblems, DoConversion), in a fresh database, into a project list.
Imports System.IO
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

	' Runs print on this thread; a timer here closes the print preview it opens once the preview is
	' shown. A modal form still open after 30 s is closed, so that the test fails instead of hanging.
	' A query that fails or a layout not found throws from print.
	Private Shared Sub Preview(ByVal print As Action)
		Dim shown As Boolean = False
		Dim watch As Stopwatch = Stopwatch.StartNew()
		Dim before() As Form = Application.OpenForms.Cast(Of Form).ToArray()
		Using timer As New Timer
			timer.Interval = 100
			AddHandler timer.Tick, Sub()
				For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray()
					Dim dlg As PrintPreviewDialog = TryCast(frm, PrintPreviewDialog)
					If dlg IsNot Nothing AndAlso dlg.Visible AndAlso Not shown Then
						shown = True
						dlg.Close()
					ElseIf frm.Modal AndAlso watch.Elapsed.TotalSeconds > 30 Then
						frm.Close()
					End If
				Next
			End Sub
			timer.Start()
			print()
		End Using
		' Nothing disposes the printing status form a preview may leave; it would stay in Application.OpenForms.
		For Each frm As Form In Application.OpenForms.Cast(Of Form).Except(before).ToArray()
			frm.Dispose()
		Next
		Assert.True(shown, "no print preview opened")
	End Sub

	Private Function FileId(ByVal name As String) As Integer
		For Each f As VBFile In Project.VbFiles.Values
			If f.FileNameWithoutDirectory = name Then Return f.Id
		Next
		Return 0
	End Function

	' The first row's id of a results query of frmProjectResults, as its lists hold it.
	Private Function FirstId(ByVal queryName As String) As Integer
		Dim dr As JetOleDb.OleDbDataReader = ModDatabase.ExecStoredProcedure(queryName, "project_id", Project.Id, "category_id", 0)
		dr.Read()
		Dim id As Integer = CInt(dr.GetValue(0))
		dr.Close()
		Return id
	End Function

	' The project list's reports: the projects in each sort, and their problems, notes and errors.
	<Fact>
	Public Sub GroupReports_EachSortOpensItsPreview()
		Dim groupId As Integer = m_Converted.GroupId
		For Each reportType As ProjectReportType In [Enum].GetValues(GetType(ProjectReportType))
			Preview(Sub() PrintProjectsInGroup(groupId, reportType))
		Next
		For Each reportType As GroupProblemsReportType In [Enum].GetValues(GetType(GroupProblemsReportType))
			Preview(Sub() PrintGroupProblems(groupId, reportType))
		Next
		For Each reportType As GroupNotesReportType In [Enum].GetValues(GetType(GroupNotesReportType))
			Preview(Sub() PrintGroupNotes(groupId, reportType))
		Next
		For Each reportType As GroupErrorsReportType In [Enum].GetValues(GetType(GroupErrorsReportType))
			Preview(Sub() PrintGroupErrors(groupId, reportType))
		Next
	End Sub

	' The project's reports of frmProjectResults, with a file id those of frmFileResults, and the
	' file's code side by side.
	<Fact>
	Public Sub ProjectReports_OpenTheirPreviews()
		Dim counter As Integer = FileId("Counter.vb")
		For Each print As Action In New Action() {Sub() PrintFilesInProject(Project), _
				Sub() PrintProblemsBySeverity(Project), Sub() PrintProblemsByType(Project), Sub() PrintProblemsByFile(Project), _
				Sub() PrintNotesBySeverity(Project), Sub() PrintNotesByType(Project), Sub() PrintNotesByFile(Project), _
				Sub() PrintCompilerErrorsBySeverity(Project), Sub() PrintCompilerErrorsByErrorCode(Project), Sub() PrintCompilerErrorsByFile(Project), _
				Sub() PrintProblemsBySeverity(Project, counter), Sub() PrintProblemsByType(Project, counter), _
				Sub() PrintNotesBySeverity(Project, counter), Sub() PrintNotesByType(Project, counter), _
				Sub() PrintCompilerErrorsBySeverity(Project, counter), Sub() PrintCompilerErrorsByErrorCode(Project, counter), _
				Sub() PrintSideBySideCode(Project.FileForId(counter))}
			Preview(print)
		Next
	End Sub

	' Print on frmCompilerError, frmNote and frmProblem: one item's sheet.
	<Fact>
	Public Sub SingleItems_OpenTheirPreviews()
		Preview(Sub() PrintCompilerError(FirstId("CompilerErrorsForAllSeverities")))
		Preview(Sub() PrintConversionNote(FirstId("NotesForAllSeverities")))
		Preview(Sub() PrintProblem(FirstId("ProblemsForAllSeverities")))
	End Sub

	' The side by side report of a file whose C# file is gone still opens, with the VB side only.
	<Fact>
	Public Sub SideBySide_OpensWhenTheCSharpFileIsGone()
		Dim checker As VBFile = Project.FileForId(FileId("Checker.vb"))
		Dim csFile As String = checker.Project.TargetDirectory & checker.TargetFileName
		File.Move(csFile, csFile & ".gone")
		Try
			Preview(Sub() PrintSideBySideCode(checker))
		Finally
			File.Move(csFile & ".gone", csFile)
		End Try
	End Sub

End Class
