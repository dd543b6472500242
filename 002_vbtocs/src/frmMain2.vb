' Main form of the program and its entry point. Main touches the application settings first,
' builds the form, connects to the settings database and loads it, then runs the message loop. The
' Load handler repeats the database setup only when Main has not done it, which a shared flag
' tracks. Load then hooks the menus, records usage, shows a welcome page in the embedded browser,
' runs the license and trial dialogs and sets the title. Menu items, link labels and hover panels
' all route to shared conversion, purchase and help routines, and Closing unhooks the menus and
' closes the database.
Imports vbtocsdll.Utility
Imports vbtocsdll.ApplicationSettings
Imports vbtocsdll
Imports JetOleDb
Imports System.Runtime.InteropServices

Partial Public NotInheritable Class frmMain2

    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Shared flag set once the database has been opened and loaded, so Main and the Load handler
    ''' do not load it twice in one run.
    ''' </summary>
    Private Shared m_DatabaseInitialized As Boolean = False

    ''' <summary>
    ''' STAThread is needed because the form hosts an ActiveX web browser, and COM controls require
    ''' a single-threaded apartment.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        Try

            'create an instance of classes so they are initialized first
            Dim m_StartupClasses As DateTime = ApplicationSettings.InstallationDate

            Dim frmMain As New vbtocs.frmMain2

            'initialize the program settings database
            frmMain.ConnectToDatabase()
            ' LoadData runs even if ConnectToDatabase failed, because that method shows its own
            ' errors instead of rethrowing.
            ModDatabase.LoadData()
            m_DatabaseInitialized = True

            ' If anything above throws, this call is skipped, so the message box is the only
            ' output and the program ends.
            Application.Run(frmMain)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub ConnectToDatabase()
        Try
            ' Con is set before OpenDatabase is called; errors from either are shown and
            ' swallowed, so callers always carry on.
            ModDatabase.Con = conVbToCs
            ModDatabase.OpenDatabase()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub frmMain2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'prepare the menus
            vbWindowsUI.VSNetMenuProvider.Hook(Me)

            ModMain.CheckDotNetFrameworkVersion()

            ' The red-to-white blend is applied only for a CSharp target; otherwise the panel
            ' keeps its designer appearance.
            If ModCSharp.TargetLanguage = ModMain.TargetLanguageType.CSharp Then
                BlendPanel1.Blend = New VbPowerPack.BlendFill(CType(1, VbPowerPack.BlendStyle), System.Drawing.Color.IndianRed, System.Drawing.Color.White)
            End If

            ' Main sets the flag before Application.Run, so this branch runs only when the form is
            ' started some other way.
            If Not m_DatabaseInitialized Then
                Me.ConnectToDatabase()
                ModDatabase.LoadData()
                m_DatabaseInitialized = True
            End If

            ' LatestUsage is stamped on every load, but usage is reported at most once per stretch
            ' of more than 30 days. For example, a last report 31 days ago gives a DateDiff of 31,
            ' which is greater than 30, so the date is reset and Track runs; at exactly 30 days
            ' nothing is sent.
            ApplicationSettings.LatestUsage = Now
            If DateDiff(DateInterval.Day, ApplicationSettings.LastUsageReported, Now) > 30 Then
                ApplicationSettings.LastUsageReported = Now
                Tracker.Track(TrackerMode.Usage)
            End If

            Try
            Catch
                'no need to alert user on failure
            End Try

            'Set the names.
            modVbtocs.SetLanguageName(Me.pnlConvertProject)
            modVbtocs.SetLanguageName(Me.pnlConvertMultipleProjects)
            modVbtocs.SetLanguageName(Me.pnlOptions)
            modVbtocs.SetLanguageName(Me.pnlHelp)
            modVbtocs.SetLanguageName(Me.pnlBuyProgram)
            modVbtocs.SetLanguageName(Me.mnuBuyProgram)
            modVbtocs.SetLanguageName(Me.mnuAbout)

            'display the welcome screen
            LoadHtmlFile("help\Main_Welcome.htm")

            ModCachedResolutions.PopulateCachedResolutions()

            ' This must run before the IsTrialVersion checks below and before DisplayTitle, which
            ' read its result.
            ModMain.DetermineIfTrialVersion()

            ' Both dialogs are modal, so Load waits for each to close: the license prompt comes
            ' first, then the trial screen.
            If Not ApplicationSettings.LicenseAgreed Then
                Dim licenseDialog As New frmLicense
                licenseDialog.ShowDialog()
            End If

            If ModMain.IsTrialVersion Then
                Dim nagscreen As New frmNagScreen
                nagscreen.ShowDialog()
            End If

            ' The unlock menu item is enabled only in the trial.
            If Not ModMain.IsTrialVersion Then
                mnuUnlockProgram.Enabled = False
            Else
                mnuUnlockProgram.Enabled = True
            End If

            ' The outer Catch is empty, so a failure in an earlier step silently skips every later
            ' one, including this title; Activated calls DisplayTitle again.
            DisplayTitle()

        Catch ex As Exception
        End Try
    End Sub

    Private Sub mnuConvertProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConvertProject.Click
        modVbtocs.ConvertProject()
    End Sub

    ''' <summary>
    ''' Builds the title from program name, version and license state, then fills the placeholder.
    ''' For example, a trial on .NET 2.0 gives "... (For Visual Basic 2005)   Version ...  *** TRIAL
    ''' VERSION ***". If any step throws, the title falls back to the program name alone.
    ''' </summary>
    Private Sub DisplayTitle()
        Try
            'set the application title
            Me.Text = ModCSharp.program & " (For Visual Basic YYYY)   Version " & ModCSharp.ProgramVersion & "  "
            If ModMain.IsTrialVersion Then
                Me.Text &= "*** TRIAL VERSION ***"
            Else
                Me.Text &= "Full Registered Version"
            End If
            If ModMain.IsDotNetFramework20 Then
                Me.Text = Replace(Me.Text, "YYYY", "2005")
            Else
                Me.Text = Replace(Me.Text, "YYYY", "2002/2003")
            End If
        Catch ex As Exception
            Try
                Me.Text = ModCSharp.program
            Catch ex3 As Exception
            End Try
        End Try
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Try
            ' No leaves the form open. Yes unhooks the menus and ends the message loop. An error
            ' from the dialog itself falls through to EndProgram.
            If MsgBox("Are You Sure You Want to Exit?", _
                MsgBoxStyle.YesNo, "Confirm Exit") = MsgBoxResult.No Then
                Exit Sub
            Else
                Try
                    'unhook the menus
                    vbWindowsUI.VSNetMenuProvider.Unhook()
                    Application.Exit()
                Catch
                End Try
            End If
        Catch ex As Exception
            modVbtocs.EndProgram()
        End Try
    End Sub

    Private Sub llConvertProgram_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        modVbtocs.ConvertProject()
    End Sub

    Private Sub llConvertMultipleProjects_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        modVbtocs.ConvertMultipleProjects()
    End Sub

    Private Sub llBuyProgram_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        modVbtocs.BuyProgram()
    End Sub

    Private Sub mnuConvertMultipleProjects_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuConvertMultipleProjects.Click
        modVbtocs.ConvertMultipleProjects()
    End Sub


    Private Sub mnuReasonsToConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReasonsToConvert.Click
        modVbtocs.ShowHelp(HelpTopic.TopTen)
    End Sub

    Private Sub mnuFrequentlyAskedQuestions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFaq.Click
        modVbtocs.ShowHelp(HelpTopic.Faq)
    End Sub

    Private Sub mnuBuyProgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBuyProgram.Click
        modVbtocs.BuyProgram()
    End Sub

    Private Sub mnuUnlockProgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUnlockProgram.Click
        modVbtocs.UnlockProgram()
    End Sub

    Private firstActivated As Boolean = True

    ''' <summary>
    ''' Panel1 is enabled here and disabled in Deactivate, so the hover panels respond only while
    ''' this form is active; the title is rebuilt on every activation.
    ''' </summary>
    Private Sub frmMain2_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.Panel1.Enabled = True
        'restore the title
        DisplayTitle()
        If firstActivated Then
            firstActivated = False
        End If
    End Sub

    Private Sub frmMain2_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Try

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Unhook errors are ignored so CloseDatabase still runs. e.Cancel is never set, so closing is
    ''' not blocked here.
    ''' </summary>
    Private Sub frmMain2_Closing(ByVal sender As Object, _
            ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            'unhook the menus
            vbWindowsUI.VSNetMenuProvider.Unhook()
        Catch
        End Try
        ModDatabase.CloseDatabase()
    End Sub

    ''' <summary>
    ''' The path is the startup folder plus a relative path such as "help\Main_Welcome.htm". It is
    ''' typed as Object because Navigate2 takes a variant. The busy cursor is restored on both the
    ''' success and the error path, and errors go only to the console.
    ''' </summary>
    Private Sub LoadHtmlFile(ByVal htmlFile As String)
        Try
            modVbtocs.MouseBusy()
            Dim filename As Object = ModCSharp.ApplicationStartupPath() & htmlFile
            Me.AxWebBrowser1.Navigate2(filename)
            modVbtocs.MouseNormal()
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
            modVbtocs.MouseNormal()
        End Try
    End Sub

    ''' <summary>
    ''' Shared field holding the tag of the page last loaded by hovering; the welcome page loaded in
    ''' Load does not set it, so the first hover always loads.
    ''' </summary>
    Private Shared activeFile As String


    Private Sub MouseEnteredPanel(ByVal sender As Object) Handles pnlConvertProject.MouseEntered, pnlConvertMultipleProjects.MouseEntered, pnlBuyProgram.MouseEntered, pnlHelp.MouseEntered, pnlOptions.MouseEntered
        ' sender.tag is late-bound, which needs Option Strict Off. Re-entering the same panel
        ' returns early without reloading the browser.
        If activeFile = sender.tag Then Exit Sub
        activeFile = sender.tag
        LoadHtmlFile(CType(sender.tag, String))
    End Sub

    Private Sub pnlConvertProject_MouseClicked(ByVal sender As Object) Handles pnlConvertProject.MouseClicked
        modVbtocs.ConvertProject()
    End Sub

    Private Sub pnlOptions_MouseClicked(ByVal sender As Object) Handles pnlOptions.MouseClicked
        ChangeConversionOptions()
    End Sub

    Private Sub pnlConvertMultipleProjects_MouseClicked(ByVal sender As Object) Handles pnlConvertMultipleProjects.MouseClicked
        modVbtocs.ConvertMultipleProjects()
    End Sub

    Private Sub pnlBuyProgram_MouseClicked(ByVal sender As Object) Handles pnlBuyProgram.MouseClicked
        modVbtocs.BuyProgram()
    End Sub

    Private Sub AxWebBrowser1_BeforeNavigate2(ByVal sender As Object, ByVal e As AxSHDocVw.DWebBrowserEvents2_BeforeNavigate2Event) Handles AxWebBrowser1.BeforeNavigate2
        Dim anyLink As Object = sender
    End Sub

    Private Sub frmMain2_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        Me.Panel1.Enabled = False
    End Sub

    ''' <summary>
    ''' Each click opens a new non-modal help window; the options and about handlers below do the
    ''' same for their forms.
    ''' </summary>
    Private Sub pnlHelp_MouseClicked(ByVal sender As Object) Handles pnlHelp.MouseClicked
        Dim helpForm As New frmHelp
        helpForm.Show()
    End Sub

    Private Sub mnuIntroduction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIntroduction.Click
        modVbtocs.ShowHelp(HelpTopic.Introduction)
    End Sub

    Private Sub mnuProgramFeatures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProgramFeatures.Click
        modVbtocs.ShowHelp(HelpTopic.Features)
    End Sub

    Private Sub mnuConvertProjectTutorial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConvertProjectTutorial.Click
        modVbtocs.ShowHelp(HelpTopic.ConvertProject)
    End Sub


    Private Sub mnuConvertMultipleTutorial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConvertMultipleTutorial.Click
        modVbtocs.ShowHelp(HelpTopic.ConvertMultipleProjects)
    End Sub

    Private Sub mnuConvertScriptTutorial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConvertScriptTutorial.Click
        modVbtocs.ShowHelp(HelpTopic.ConvertScript)
    End Sub

    Private Sub mnuUseCommandLineInterface_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUseCommandLineInterface.Click
        modVbtocs.ShowHelp(HelpTopic.UseCommandLine)
    End Sub

    Private Sub mnuConversionOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConversionOptions.Click
        ChangeConversionOptions()
    End Sub

    ''' <summary>
    ''' Failures go to ModMain.HandleException rather than a message box.
    ''' </summary>
    Private Sub ChangeConversionOptions()
        Try
            Dim options As New frmOptions
            options.Show()
        Catch ex As Exception
            ModMain.HandleException(ex)
        End Try
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim aboutBox As New frmAbout
        aboutBox.Show()
    End Sub
End Class
