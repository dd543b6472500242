' A dialog reporting that the trial line limit has been reached. On activation it writes the limit
' into its message. Its buttons either close the dialog or start a purchase through BuyProgram.
' Errors in these handlers go to HandleException.
Imports vbtocsdll

Public Class frmTrialLimitExceeded
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
		
	Public Sub New()
		MyBase.New()

        'This call is required by the Windows Form Designer.
		InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub
	

#End Region

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub btnBuy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuy.Click
        BuyProgram()
    End Sub

    Private Sub frmTrialLimitExceeded_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Try
            ' The text nnn is replaced only on the first activation, because the digits that take
            ' its place no longer match. With TrialLines = 500, a message such as "limited to nnn
            ' lines" becomes "limited to 500 lines" and stays that way when the form is activated
            ' again.
            lblMessage.Text = Replace(lblMessage.Text, "nnn", TrialLines.ToString)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub btnBuy_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBuy.MouseEnter
        Try
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnBuy_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBuy.MouseLeave
        Try
        Catch ex As Exception
        End Try
    End Sub
End Class
