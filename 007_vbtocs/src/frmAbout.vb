' About dialog that fills its title, version, target Visual Basic version and registration labels
' from ModCSharp, ModMain and ApplicationSettings, and opens a license window on request.
Imports vbtocsdll

Public Class frmAbout

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLicense.Click
        Dim dialog As New frmLicense
        dialog.HideButtons()
        ' Show opens the license window modeless, so the About dialog stays usable alongside it.
        dialog.Show()
    End Sub

    ''' <summary>
    ''' Runs on every activation, not once at load, so the framework check and label updates repeat
    ''' each time the window regains focus.
    ''' </summary>
    Private Sub frmAbout_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ModMain.CheckDotNetFrameworkVersion()

        Me.Text = "About " & ModCSharp.program

        ' Load version information
        lblVersion.Text = ModCSharp.program & ", Version " & ModCSharp.ProgramVersion
        lblVersion.Refresh()

        ' What is the VB version we convert?
        If ModMain.IsDotNetFramework20 Then
            lblVbVersion.Text = "For Visual Basic 2005 Projects"
        End If

        ' Show registration information
        If ApplicationSettings.Registered Then
            lblRegistration.Text = ApplicationSettings.Name & vbNewLine & _
               ApplicationSettings.OrganizationName
        Else
            lblRegistration.Text = "*** TRIAL VERSION ***"
        End If
    End Sub

End Class
