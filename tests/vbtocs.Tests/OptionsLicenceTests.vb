' The conversion options form, the registration form and the trial nag screen. Mono keeps the settings
' in $HOME/.mono/registry: a test changes only an option the program itself writes and puts the old
' value back; the licence, registration and trial settings are only read.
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
			If Not code.Enabled Then
				' A registered user's form shows "Already Registered" and keeps Ok off.
				Assert.False(ok.Enabled)
				frm.Close()
				Return
			End If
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

End Class
