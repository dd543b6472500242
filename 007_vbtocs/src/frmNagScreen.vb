' Shows the trial reminder. On first activation it subtracts the days between the installation
' date and the latest usage from TrialDays, then either reports the days left and the line limit,
' or, once the result is negative, disables the dismiss button. The buttons start a purchase, open
' code entry, or close the form. Closing reruns the same day calculation and calls EndProgram when
' the trial has expired and the program is not registered.
Imports vbtocsdll
Imports vbtocsdll.ModMain

Public NotInheritable Class frmNagScreen

    ''' <summary>
    ''' Makes the message logic run on the first activation only, not each time focus returns, such
    ''' as after the registration dialog.
    ''' </summary>
    Private _firstTime As Boolean = True

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub btnBuyProgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuyProgram.Click
        BuyProgram()
    End Sub


    Private Sub btnEnterCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnterCode.Click

        Try
            Dim frmEnterRegistrationCode As New frmEnterRegistrationCode
            frmEnterRegistrationCode.ShowDialog()

            ' Rechecked after the modal dialog returns, so the nag closes only if code entry ended
            ' the trial state.
            If Not IsTrialVersion Then
                Me.Close()
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnGoAway_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGoAway.Click
        Me.Close()
    End Sub

    Private Sub frmNagScreen_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If Me._firstTime Then

            Me._firstTime = False


            Dim intDaysLeft As Object
            Dim intTrialDays As Integer = TrialDays
            Dim objDateDiff As Object

            objDateDiff = DateDiff(DateInterval.Day, ApplicationSettings.InstallationDate, _
                ApplicationSettings.LatestUsage)

            ' Example: with 30 trial days and 40 days since installation the result is -10, which
            ' counts as expired; exactly 0 still shows the "days left" message.
            intDaysLeft = (intTrialDays - objDateDiff)

            If intDaysLeft < 0 Then
                Me.btnGoAway.Enabled = False
                Me.lblMessage.Text = _
                    "Trial Period Has Expired.  Please Purchase Program and Enter Unlock Code to Continue"
            Else
                Me.lblMessage.Text = _
                   "You Have " & intDaysLeft & " Days Left in Your Trial Period.  There is a Trial Version Limitation of " _
                    & vbtocsdll.ModMain.TrialLines & " Lines Per Project."

            End If

        End If

    End Sub

    ''' <summary>
    ''' If form is closed because of expired trial, quit application
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmNagScreen_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        Dim intDaysLeft As Object
        Dim intTrialDays As Integer = TrialDays
        Dim objDateDiff As Object

        ' Repeated here so the expiry check applies however the form is closed.
        objDateDiff = DateDiff(DateInterval.Day, ApplicationSettings.InstallationDate, _
            ApplicationSettings.LatestUsage)

        intDaysLeft = (intTrialDays - objDateDiff)

        If intDaysLeft < 0 Then
            If ApplicationSettings.Registered = False Then
                EndProgram()
            End If
        End If
    End Sub
End Class
