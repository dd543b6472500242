' Shows a single CompilerError: its number, text and line, plus the matching source line the
' caller passes in. The link closes the form.
Imports System
Imports System.CodeDom.Compiler

Public NotInheritable Class frmVBCompilerError
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#End Region

    Public Sub New(ByVal ce As CompilerError, _
                    ByVal vbLineText As String)
        ' Calling Me.New() runs InitializeComponent first, so the labels exist before they are
        ' filled.
        Me.New()
        Me.lblErrorCode.Text = ce.ErrorNumber
        Me.lblErrorText.Text = ce.ErrorText
        Me.lblVBLineNbr.Text = ce.Line
        Me.lblVBLineText.Text = vbLineText
    End Sub

    Private Sub llClose_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llClose.LinkClicked
        Me.Close()
    End Sub
End Class
