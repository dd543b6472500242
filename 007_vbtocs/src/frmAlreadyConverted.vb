Public Class frmAlreadyConverted

    ''' <summary>
    ''' Shared and never reset here, so closing without a button keeps the last choice; DontConvert
    ''' holds only until a button is first pressed.
    ''' </summary>
    Public Shared Action As ActionList = ActionList.DontConvert

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub btnConvertAgain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConvertAgain.Click
        Action = ActionList.ConvertAgain
        Me.Close()
    End Sub

    Private Sub btnDontConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDontConvert.Click
        Action = ActionList.DontConvert
        Me.Close()
    End Sub

    Private Sub btnShowPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowPrevious.Click
        Action = ActionList.ShowPrevious
        Me.Close()
    End Sub

End Class
