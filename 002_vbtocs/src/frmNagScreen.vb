' Shows a trial-period reminder dialog that offers buying, entering an unlock code, or dismissing
' it. On its first activation it works out the days left from the installation date and latest
' usage, then writes the message; once the trial is over, dismissal is disabled. On closing it
' works out the same figure and ends the application if the trial is over and the program is
' unregistered.
Imports System.Windows.Forms.Application

Public NotInheritable Class frmNagScreen

    ''' <summary>
    ''' Keeps the message setup to the first Activated event, since Activated fires again each time
    ''' the form regains focus.
    ''' </summary>
    Private _firstTime As Boolean = True

    Private Sub btnBuyProgram_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles btnBuyProgram.Click

        BuyProgram()

    End Sub

    Private Sub btnEnterCode_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) Handles btnEnterCode.Click

        Try

            Dim frm As New frmEnterRegistrationCode
            frm.ShowDialog()

            ' The nag closes only once the entered code ends trial mode; any exception from the
            ' dialog is ignored.
            If Not IsTrialVersion Then Me.Close()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnGoAway_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles btnGoAway.Click

        Me.Close()

    End Sub

    Private Sub frmNagScreen_Activated(ByVal sender As Object, _
                                       ByVal e As System.EventArgs) Handles MyBase.Activated

        If _firstTime Then
            _firstTime = False
            ' Example: if TrialDays were 30 and 31 days lay between install and latest use,
            ' tempLeft is -1, which counts as expired; exactly 0 still counts as active.
            Dim tempLeft As Object = _
                TrialDays - _
                DateDiff(DateInterval.Day, ApplicationSettings.InstallationDate, ApplicationSettings.LatestUsage)

            If tempLeft < 0 Then
                btnGoAway.Enabled = False
                lblMessage.Text = "Trial Period Has Expired.  Please Purchase Program and Enter Unlock Code to Continue"
            Else
                lblMessage.Text = "You Have " & tempLeft & _
                                  " Days Left in Your Trial Period.  There is a Trial Version Limitation of " & _
                                  TrialLines & _
                                  " Lines Per Project."
            End If
        End If

    End Sub

    Private Sub frmNagScreen_Closing(ByVal sender As Object, _
                                     ByVal e As System.ComponentModel.CancelEventArgs) _
    Handles MyBase.Closing

        Dim tempLeft As Object = _
            TrialDays - _
            DateDiff(DateInterval.Day, ApplicationSettings.InstallationDate, ApplicationSettings.LatestUsage)

        ' However the form closes, an expired, unregistered copy ends the whole application.
        If tempLeft < 0 AndAlso Not ApplicationSettings.Registered Then Application.Exit()

    End Sub

End Class
