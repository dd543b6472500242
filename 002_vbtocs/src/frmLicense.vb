''' <summary>
''' Displays the license text from an RTF file, records acceptance in the application settings, or
''' ends the program on refusal; HideButtons turns it into a read-only viewer.
''' </summary>
Public NotInheritable Class frmLicense

    Private Sub btnDontAgreeNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDontAgree.Click

        EndProgram()

    End Sub

    Private Sub frmLicense_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        ' The file is reloaded on every activation, so a change to it shows the next time the form
        ' regains focus.
        RichTextBox1.LoadFile("eula.rtf")
        Application.DoEvents()

    End Sub

    Private Sub btnAgree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAgree.Click
        ' The flag is set before closing so code that reads it after the form closes sees the
        ' acceptance.
        ApplicationSettings.LicenseAgreed = True
        Me.Close()
    End Sub

    Public Sub HideButtons()
        Me.btnAgree.Visible = False
        Me.btnDontAgree.Visible = False
        Me.RichTextBox1.Dock = DockStyle.Fill
    End Sub
End Class
