' The program's start: frmMain2.Main opens the database in the working folder and shows the main
' window, whose Load runs every step (menus, welcome page, trial check, licence, nag screen, title).
' The licence and nag screens are modal; a timer clicks their buttons as a user would. Mono keeps
' the settings in $HOME/.mono/registry, read once per process, so the trial state is the one of the
' user running the tests (a fresh one on CI).
Imports System.IO
Imports System.Reflection
Imports vbtocsdll

<Collection("Database")>
Public Class StartTests

	<Fact>
	Public Sub Main_ReachesTheMainWindowInTrialState()
		Dim dir As String = TempFolder("vbtocs-start-")
		Directory.CreateDirectory(dir)
		DatabaseFixture.MakeDatabase(Path.Combine(dir, "vbtocs2.mdb"))
		Dim oldDir As String = Directory.GetCurrentDirectory()
		Dim nagShown As Boolean = False
		Dim title As String = Nothing
		Dim unlockEnabled As Boolean = False
		Dim deadline As DateTime = Now.AddSeconds(60)
		Dim timer As New Timer
		timer.Interval = 200
		AddHandler timer.Tick, _
			Sub()
				Dim forms As New List(Of Form)
				For Each f As Form In Application.OpenForms
					forms.Add(f)
				Next
				For Each f As Form In forms
					If Now > deadline Then
						f.Close()
					ElseIf TypeOf f Is vbtocs.frmLicense Then
						CType(f.Controls.Find("btnAgree", True)(0), Button).PerformClick()
					ElseIf TypeOf f Is vbtocs.frmNagScreen Then
						nagShown = True
						Dim goAway As Button = CType(f.Controls.Find("btnGoAway", True)(0), Button)
						If goAway.Enabled Then goAway.PerformClick() Else f.Close()
					ElseIf TypeOf f Is vbtocs.frmMain2 AndAlso f.Text.Contains("Version") AndAlso forms.Count = 1 Then
						' DisplayTitle is Load's last step.
						title = f.Text
						unlockEnabled = CType(f.GetType().GetProperty("mnuUnlockProgram", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f, Nothing), MenuItem).Enabled
						f.Close()
					End If
				Next
			End Sub
		Directory.SetCurrentDirectory(dir)
		' The licence form, shown to a user who has not agreed yet, reads its text beside the program.
		Dim eula As String = CopyLicenceBesideTestHost()
		Try
			timer.Start()
			vbtocs.frmMain2.Main()
		Finally
			timer.Dispose()
			Directory.SetCurrentDirectory(oldDir)
			Directory.Delete(dir, True)
			If eula IsNot Nothing Then File.Delete(eula)
		End Try

		Assert.True(ModMain.IsTrialVersion)
		Assert.True(nagShown)
		Assert.Contains("(For Visual Basic 2002/2003)", title)
		Assert.EndsWith("*** TRIAL VERSION ***", title)
		Assert.True(unlockEnabled)
	End Sub
End Class
