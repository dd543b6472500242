' The conversion options form, the registration form and the trial nag screen. Mono keeps the settings
' in $HOME/.mono/registry: a test changes only an option the program itself writes and puts the old
' value back; the licence, registration and trial settings are only read (an expired trial is tried
' in a process of the program's own, with a HOME of its own).
Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports vbtocsdll

' In the collection of the other tests that show the program's forms, so that no two run at once.
<Collection("Database")>
Public Class OptionsLicenceTests

	' Shows the form without blocking and lets its Load and Activated handlers run.
	Private Shared Sub ShowAndActivate(ByVal frm As Form, ByVal activated As String)
		frm.Show()
		Application.DoEvents()
		' Activated needs the focus, which a display without a window manager may not give.
		frm.GetType().GetMethod(activated, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, New Object() {frm, EventArgs.Empty})
	End Sub

	<Fact>
	Public Sub Options_AChangedBoxAndActionAreKeptAndShownAgain()
		Dim oldLen As Boolean = ApplicationSettings.ConvertLenFunction
		Dim oldAction As AfterCheckingActionType = ApplicationSettings.AfterCheckingForProblemsAction
		Dim wanted As String = ApplicationSettings.AfterCheckingActionStrings(2)
		If oldAction = CType(2, AfterCheckingActionType) Then wanted = ApplicationSettings.AfterCheckingActionStrings(1)
		Try
			Using frm As New vbtocs.frmOptions
				frm.Show()
				Application.DoEvents()
				Assert.Equal(oldLen, CType(Find(frm, "chkLen"), CheckBox).Checked)
				CType(Find(frm, "chkLen"), CheckBox).Checked = Not oldLen
				CType(Find(frm, "cboAfterChecking"), ComboBox).SelectedItem = wanted
				frm.Close()
			End Using

			' Kept where the program reads it: the registry value under the field's number.
			Assert.Equal((Not oldLen).ToString(), GetSetting(ModCSharp.AppName, "Settings", CStr(CInt(SettingsField.ConvertLenFunction))))
			Assert.Equal(wanted, ApplicationSettings.AfterCheckingForProblemsActionString)

			Using frm As New vbtocs.frmOptions
				frm.Show()
				Application.DoEvents()
				Assert.Equal(Not oldLen, CType(Find(frm, "chkLen"), CheckBox).Checked)
				Assert.Equal(wanted, CType(Find(frm, "cboAfterChecking"), ComboBox).Text)
				frm.Close()
			End Using
		Finally
			ApplicationSettings.ConvertLenFunction = oldLen
			ApplicationSettings.AfterCheckingForProblemsAction = oldAction
		End Try
	End Sub

	<Fact>
	Public Sub RegistrationCode_OkOnlyWith25CharactersAndAWrongCodeIsRefused()
		Using frm As New vbtocs.frmEnterRegistrationCode
			ShowAndActivate(frm, "frmEnterRegistrationCode_Activated")
			Dim code As TextBox = CType(Find(frm, "txtCode"), TextBox)
			Dim ok As Button = CType(Find(frm, "btnOk"), Button)
			Assert.False(ok.Enabled)
			code.Text = "ABCDE-FGHIJ-KLMNO-PQRST-UVWX"
			Assert.False(ok.Enabled)
			code.Text = "ABCDE-FGHIJ-KLMNO-PQRST-UVWXY"
			Assert.True(ok.Enabled)
			code.Text = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
			Assert.False(ok.Enabled)
			frm.Close()
		End Using

		Assert.False(New KeyGenerator().CheckKey("ABCDE-FGHIJ-KLMNO-PQRST-UVWXY"))
	End Sub

	<Fact>
	Public Sub NagScreen_ShowsTheDaysLeftOrTheExpiredTrial()
		Dim daysLeft As Long = ModMain.TrialDays - DateDiff(DateInterval.Day, ApplicationSettings.InstallationDate, ApplicationSettings.LatestUsage)
		Dim frm As New vbtocs.frmNagScreen
		Try
			ShowAndActivate(frm, "frmNagScreen_Activated")
			Dim message As String = Find(frm, "lblMessage").Text
			If daysLeft < 0 Then
				Assert.StartsWith("Trial Period Has Expired.", message)
				Assert.False(Find(frm, "btnGoAway").Enabled)
			Else
				Assert.StartsWith("You Have " & daysLeft & " Days Left in Your Trial Period.", message)
				Assert.Contains("Limitation of " & ModMain.TrialLines & " Lines", message)
				Assert.True(Find(frm, "btnGoAway").Enabled)
			End If
		Finally
			' Hidden and disposed, not closed: closing an expired trial's nag screen ends the program.
			frm.Hide()
			frm.Dispose()
		End Try
	End Sub

	' The licence text is read beside the program, whatever the current folder (a file dialog moves it).
	<Fact>
	Public Sub License_ShowsItsTextFromAnyCurrentFolder()
		Dim oldDir As String = Directory.GetCurrentDirectory()
		Dim eula As String = CopyLicenceBesideTestHost()
		Directory.SetCurrentDirectory(Path.GetTempPath())
		Try
			Using frm As New vbtocs.frmLicense
				ShowAndActivate(frm, "frmLicense_Activated")
				Assert.Contains("End User Licence Agreement", Find(frm, "RichTextBox1").Text)
				frm.Close()
			End Using
		Finally
			Directory.SetCurrentDirectory(oldDir)
			If eula IsNot Nothing Then File.Delete(eula)
		End Try
	End Sub

	' Closing an expired trial's nag screen (Alt+F4, through the window manager) ends the program at
	' once. The program runs in a process of its own, with a HOME of its own whose trial was installed
	' 20 days ago; xdotool agrees to the licence and closes the nag screen.
	<Fact>
	Public Sub NagScreen_ClosingAnExpiredTrialEndsTheProgram()
		Dim home As String = TempFolder("vbtocs-expired-")
		Dim settings As String = Path.Combine(home, ".mono/registry/CurrentUser/software/vb and vba program settings/vbtocs/settings")
		Directory.CreateDirectory(settings)
		File.WriteAllText(Path.Combine(settings, "values.xml"), "<values><value name=""" & CInt(SettingsField.InstallationDate) & """ type=""string"">" & Now.AddDays(-20) & "</value></values>")
		DatabaseFixture.MakeDatabase(Path.Combine(home, "vbtocs2.mdb"))
		Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "vbtocs.exe") & """")
		psi.UseShellExecute = False
		psi.WorkingDirectory = home
		psi.EnvironmentVariables("HOME") = home
		Using p As Process = Process.Start(psi)
			Try
				' Tried again each second: a click or key can come before the window takes it.
				For i As Integer = 1 To 20
					Xdotool("search --onlyvisible --name ""^I Have Read"" mousemove --window %1 5 5 click 1")
					Xdotool("search --onlyvisible --name ""^Trial Version$"" windowactivate --sync key alt+F4")
					If p.WaitForExit(1000) Then Exit For
				Next
				Assert.True(p.HasExited, "the program still runs")
				Assert.Equal(0, p.ExitCode)
			Finally
				If Not p.HasExited Then p.Kill()
				Directory.Delete(home, True)
			End Try
		End Using
	End Sub

	' Runs xdotool, for at most 20 s (a window searched for may never come).
	Private Shared Sub Xdotool(ByVal args As String)
		Using x As Process = Process.Start("xdotool", args)
			If Not x.WaitForExit(20000) Then x.Kill()
		End Using
	End Sub
End Class
