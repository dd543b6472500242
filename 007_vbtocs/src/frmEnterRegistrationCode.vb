' Collects a name, organization, email and registration code, checks the code with
' KeyGenerator.CheckKey, and on success saves all four values to ApplicationSettings, clears the
' trial flag and closes. txtCode_TextChanged enables OK only for a 25-character code. The first
' Activated event pre-fills and locks the fields when the program is already registered. While the
' form is open, a timer slides a lock picture back and forth.
Option Strict On
Option Explicit On

Imports vbtocsdll

Public NotInheritable Class frmEnterRegistrationCode

    ''' <summary>
    ''' Horizontal step in pixels for picLock on each timer tick; it flips between 1 and -1 at the
    ''' edges.
    ''' </summary>
    Dim hInterval As Int32 = 1

    ''' <summary>
    ''' Bounces picLock between Left 10 and Width-40: on a 300-pixel-wide form, once Left passes 260
    ''' the step turns to -1 until Left drops below 10.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If picLock.Left > (Me.Width - 40) Then
            hInterval = -1
        End If
        If picLock.Left < 10 Then
            hInterval = 1
        End If
        picLock.Left += hInterval
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim password As String
        Try

            ' The fields are checked in this order, and the first blank one shows a message and
            ' stops the method.
            If txtName.Text.Trim = "" Then
                MsgBox("Please Enter Name", MsgBoxStyle.OkOnly, "Name Missing")
                Me.txtName.Focus()
                Exit Sub
            End If
            If txtOrganizationName.Text.Trim = "" Then
                MsgBox("Please Enter Organization Name", MsgBoxStyle.OkOnly, "Organization Name Missing")
                Me.txtOrganizationName.Focus()
                Exit Sub
            End If
            If txtEmail.Text.Trim = "" Then
                MsgBox("Please Enter Email Address", MsgBoxStyle.OkOnly, "Email Address Missing")
                Me.txtEmail.Focus()
                Exit Sub
            End If

            ' The trimmed copy is used only to test for an empty code.
            password = Trim(txtCode.Text)
            If password.Length = 0 Then
                MsgBox("You Must Enter a Registration Code", MsgBoxStyle.OkOnly, "Missing Code")
                Exit Sub
            End If

            Dim kg As New KeyGenerator
            If kg.CheckKey(txtCode.Text) Then
                MouseBusy()

                ApplicationSettings.Registered = True
                ApplicationSettings.RegistrationCode = txtCode.Text.Trim
                ApplicationSettings.Name = txtName.Text.Trim
                ApplicationSettings.OrganizationName = txtOrganizationName.Text.Trim
                ApplicationSettings.EmailAddress = txtEmail.Text.Trim

                ' Reset date so next time registration shows usage
                ApplicationSettings.LastUsageReported = Now

                ' A tracking failure is ignored, so a valid key still completes registration.
                Try
                    Tracker.Track(TrackerMode.Register)
                Catch
                End Try

                MouseNormal()
                MsgBox("Program Successfully Unlocked", MsgBoxStyle.OkOnly, "Unlocked Sucessfully")
                ' Program is now unlocked
                ModMain.IsTrialVersion = False
                Timer1.Enabled = False
                Me.Close()
            Else
                MouseNormal()
                MsgBox("Invalid Registration Code Entered", MsgBoxStyle.Exclamation, "Invalid Key")
            End If
        Catch ex As Exception
            MouseNormal()
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' If stopping the timer throws, the Catch still closes the form.
        Try
            MouseNormal()
            Timer1.Enabled = False
            Me.Close()
        Catch
            Me.Close()
        End Try
    End Sub

    Private Sub llGetRegistrationCode_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llGetRegistrationCode.LinkClicked
        BuyProgram()
    End Sub

    ''' <summary>
    ''' Opens the license window without waiting for it, with its buttons hidden.
    ''' </summary>
    Private Sub btnLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLicense.Click
        Try
            Dim l As New frmLicense
            l.HideButtons()
            l.Show()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub frmEnterRegistrationCode_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub txtCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged
        Dim s As String = txtCode.Text.Trim
        s = s.Replace("-", "")
        ' Dashes are ignored, so a grouped code of 29 characters with four dashes counts as 25 and
        ' enables OK.
        If s.Length = 25 Then
            btnOk.Enabled = True
        Else
            btnOk.Enabled = False
        End If
    End Sub

    Private _firstActivated As Boolean = True

    ''' <summary>
    ''' Activated fires each time the form regains focus, so the flag limits the setup to the first
    ''' activation.
    ''' </summary>
    Private Sub frmEnterRegistrationCode_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If _firstActivated Then
            _firstActivated = False
            Me.btnOk.Enabled = False
            If ApplicationSettings.Registered Then
                Me.btnOk.Enabled = False
                Me.txtName.Text = ApplicationSettings.Name
                Me.txtOrganizationName.Text = ApplicationSettings.OrganizationName
                Me.txtEmail.Text = ApplicationSettings.EmailAddress
                ' Setting this text raises TextChanged. The phrase has 18 characters and fails the
                ' 25-character test, so OK stays disabled.
                Me.txtCode.Text = "Already Registered"
                Me.txtCode.Enabled = False

            End If

        End If
    End Sub
End Class
