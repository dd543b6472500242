Option Strict Off
Option Explicit On
Public Class frmAlreadyConverted
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared, so the choice outlives each dialog; New resets it, so closing by the title bar
    ''' button means Don't Convert.
    ''' </summary>
    Public Shared Action As ActionList = ActionList.DontConvert

    Public Sub New()
        MyBase.New()
        Action = ActionList.DontConvert

        '
        'Required by the Windows Form Designer
        '
        InitializeComponent()
    End Sub 'New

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
