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

	' frmCheckingStatus: when checking is done with a critical problem found, it shows the critical
	' warning and Convert Anyway is off. (The action is Pause, so nothing converts by itself.)
	<Fact>
	Public Sub CheckingStatus_ACriticalProblemDisablesConvertAnyway()
		Dim oldAction As AfterCheckingActionType = ApplicationSettings.AfterCheckingForProblemsAction
		ApplicationSettings.AfterCheckingForProblemsAction = AfterCheckingActionType.Pause_to_Review_Potential_Problems
		Try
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

	' frmProjectResults opens on the file summary: a row per file, salmon where it has lines in error,
	' and a TOTAL row summing them; its Problems view lists a row per problem, and the selected row's id
	' opens frmProblem on that very row.
	<Fact>
	Public Sub ProjectResults_ListTheRowsAndOpenTheSelectedOne()
		Dim id As Integer = m_Converted.Project.Id
		Using frm As New vbtocs.frmProjectResults(m_Converted.Project, InitialView.Files)
			frm.Show()
			Dim details As ListView = CType(Find(frm, "lvDetails"), ListView)
			Assert.Equal("      Files in Project (3)", Find(frm, "lblFileSummaryTitle").Text)
			Assert.Equal("TOTAL", details.Items(3).SubItems(1).Text)
			Assert.Equal(CStr(m_Converted.Project.NbrPhysicalLines()), details.Items(3).SubItems(2).Text)
			For i As Integer = 0 To 2
				Assert.Equal(CInt(details.Items(i).SubItems(6).Text) > 0, details.Items(i).BackColor = Color.Salmon)
			Next
		End Using
		Using frm As New vbtocs.frmProjectResults(m_Converted.Project, InitialView.Problems)
			frm.Show()
			Dim details As ListView = CType(Find(frm, "lvDetails"), ListView)
			Assert.Equal(ModDatabase.GetNbrProblems(id), details.Items.Count)
			Assert.Equal("      Potential Problems (" & details.Items.Count & ")", Find(frm, "lblPotentialProblemsTitle").Text)
			details.Items(1).Selected = True
			Using problem As New vbtocs.frmProblem(id, CType(Find(frm, "UcResultsBrowser1"), ResultsBrowser.UcResultsBrowser).SelectedId())
				problem.Show()
				Assert.Equal(details.Items(1).SubItems(1).Text, Find(problem, "lblProblem").Text)
				Assert.Equal(details.Items(1).SubItems(0).Text, Find(problem, "lblSeverity").Text)
			End Using
		End Using
	End Sub

	' Convert Project on a project converted before asks first; closing that warning by its title bar
	' converts nothing, though Convert Again was the last choice.
	<Fact>
	Public Sub AlreadyConverted_ClosingTheWarningConvertsNothing()
		Dim oldPrompt As Boolean = ApplicationSettings.PromptIfAlreadyConverted
		ApplicationSettings.PromptIfAlreadyConverted = True
		vbtocs.frmAlreadyConverted.Action = vbtocs.ActionList.ConvertAgain
		Dim warned As Boolean = False
		Dim before() As Form = Application.OpenForms.Cast(Of Form).ToArray()
		Try
			Using timer As New Timer
				timer.Interval = 100
				AddHandler timer.Tick, Sub()
					For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray()
						If TypeOf frm Is vbtocs.frmAlreadyConverted AndAlso frm.Visible Then
							warned = True
							frm.Close()
						End If
					Next
				End Sub
				timer.Start()
				vbtocs.modVbtocs.ConvertProject(m_Converted.Project.FileName)
			End Using
			Dim opened() As Form = Application.OpenForms.Cast(Of Form).Except(before).ToArray()
			For Each frm As Form In opened
				frm.Dispose()
			Next
			Assert.True(warned, "no already-converted warning")
			Assert.Empty(opened.OfType(Of vbtocs.frmCheckingStatus)())
		Finally
			ApplicationSettings.PromptIfAlreadyConverted = oldPrompt
		End Try
	End Sub
End Class
