' The progress forms take the library's events by their names in vbtocsdll's ConversionEventType:
' a real check of a small project feeds the checking form's handler.
Imports System.IO
Imports System.Reflection
Imports vbtocsdll

<Collection("Database")>
Public Class EventMappingTests
	Implements IDisposable

	Private ReadOnly m_Db As New DatabaseFixture
	Private ReadOnly m_Dir As String = TempFolder("vbtocs-events-")
	Private ReadOnly m_OldDir As String = Directory.GetCurrentDirectory()

	' The check makes the project's folder the working folder.
	Public Sub Dispose() Implements IDisposable.Dispose
		m_Db.Dispose()
		Directory.SetCurrentDirectory(m_OldDir)
		Directory.Delete(m_Dir, True)
	End Sub

	Private Shared Function Member(ByVal o As Object, ByVal name As String) As Control
		Return CType(o.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(o, Nothing), Control)
	End Function

	' Option Strict Off is a high severity problem, an event declaration and a RaiseEvent are low.
	Private Function MakeProject() As String
		Return TestHelpers.MakeProject(m_Dir, "Events", "Off", "Counter.vb", "Public Class Counter" & vbCrLf & "    Public Event Changed(ByVal n As Integer)" & vbCrLf & _
			"    Private m_N As Integer" & vbCrLf & "    Public Sub Add()" & vbCrLf & "        m_N = m_N + 1" & vbCrLf & "        RaiseEvent Changed(m_N)" & vbCrLf & _
			"    End Sub" & vbCrLf & "End Class" & vbCrLf)
	End Function

	' FileParsed adds each file's lines, PctDone moves the bar, ConversionProblem counts by
	' severity, DoneChecking shows the worst severity found.
	<Fact>
	Public Sub CheckingForm_TakesTheCheckEvents()
		Dim oldAction As AfterCheckingActionType = ApplicationSettings.AfterCheckingForProblemsAction
		ApplicationSettings.AfterCheckingForProblemsAction = AfterCheckingActionType.Pause_to_Review_Potential_Problems
		Dim parsedLines As Integer = 0
		Dim linesShown As String = Nothing
		Dim pctSteps As Integer = 0
		Dim pctMissed As Integer = 0
		Try
			Dim fileName As String = MakeProject()
			Using frm As New vbtocs.frmCheckingStatus(fileName)
				Dim bar As ProgressBar = CType(Member(frm, "pbStatus"), ProgressBar)
				' As frmCheckingStatus_Activated does, with a second handler after the form's.
				frm.Project = New VBProjectFile(fileName)
				AddHandler frm.Project.ConversionEvent, _
					Sub(eventtype As ModConversionEventTypes.ConversionEventType, obj1 As Object, obj2 As Object, msg As String)
						If eventtype = ModConversionEventTypes.ConversionEventType.FileParsed Then
							parsedLines += CInt(obj2)
							linesShown = Member(frm, "lblLines").Text
						ElseIf eventtype = ModConversionEventTypes.ConversionEventType.PctDone AndAlso CDbl(obj1) > 0 Then
							pctSteps += 1
							If bar.Value <> CInt(CDbl(obj1) * 100.0#) Then pctMissed += 1
						End If
					End Sub
				frm.Project.FindVBCodeProblems(ModMain.ProblemType.Conversion_Problem)

				Assert.True(parsedLines > 0)
				Assert.Equal(CStr(parsedLines), linesShown)
				Assert.True(pctSteps > 0)
				Assert.Equal(0, pctMissed)
				Dim counts As ListView = CType(Member(frm, "lvSeverity"), ListView)
				Assert.Equal("0", counts.Items(0).SubItems(1).Text)
				Assert.Equal("1", counts.Items(1).SubItems(1).Text)
				Assert.Equal("2", counts.Items(3).SubItems(1).Text)
				Assert.Equal("3", counts.Items(4).SubItems(1).Text)
				Assert.Equal(New ProblemSeverityTable(ProblemSeverity.High).WarningTitle, frm.Text)
			End Using
		Finally
			ApplicationSettings.AfterCheckingForProblemsAction = oldAction
		End Try
	End Sub
End Class
