Imports System.IO
Imports Microsoft.Win32
#Region "Imports"

#End Region

Public NotInheritable Class frmLicense

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

#Region "Event Handlers"

    Private Sub btnDontAgreeNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDontAgree.Click
        ' User does not agree with the license agreement.
        ' Fact is, they cannot use vbtocs if they do not agree with the license agreement.
        EndProgram()
    End Sub

    ''' <summary>
    ''' Activated fires on every return of focus, so the file is reloaded each time.
    ''' </summary>
    Private Sub frmLicense_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' This form is shown before the main form and it is supposed to be modal.
        ' However, if the main form has AlwaysOnTop set to true, then the main form will be on top of this form.
        ' So, instead just load the license file in the form's activated event.
        Me.RichTextBox1.LoadFile(ModCSharp.ApplicationStartupPath() & "eula.rtf")
        ' Lets the loaded text paint before the handler returns.
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub btnAgree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAgree.Click
        ' User agreed with the license agreement.
        vbtocsdll.ApplicationSettings.LicenseAgreed = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Hidden buttons leave LicenseAgreed unchanged, and the text then fills the whole form.
    ''' </summary>
    Public Sub HideButtons()
        Me.btnAgree.Visible = False
        Me.btnDontAgree.Visible = False
        Me.RichTextBox1.Dock = DockStyle.Fill
    End Sub

#End Region

End Class
