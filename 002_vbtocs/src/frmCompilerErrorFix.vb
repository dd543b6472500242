''' <summary>
''' Shows a compiler error and the fix applied to the converted line.
''' </summary>
Public Class frmCompilerErrorFix

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Sub New(ByVal c As CompilerErrorTable)
        ' Runs the parameterless constructor first so InitializeComponent creates the labels
        ' filled below.
        MyClass.New()

        ' Captions only change while their designer text still holds "C#"; rewording them in the
        ' designer silently drops the replacement.
        lblTargetLineAfter.Text = lblTargetLineAfter.Text.Replace("C#", ModCSharp.TargetLanguageName)
        lblTargetLineBefore.Text = lblTargetLineBefore.Text.Replace("C#", ModCSharp.TargetLanguageName)
        lblTitle.Text = lblTitle.Text.Replace("C#", ModCSharp.TargetLanguageName)
        lblCsLineAfter.Text = c.AfterLineText.Trim
        lblCsLineBefore.Text = c.BeforeLineText.Trim
        lblCsLineNumber.Text = CStr(c.LineNbr)
        lblCsLineNbr2.Text = CStr(c.LineNbr)
        lblDescription.Text = c.ErrorText.Trim
        lblErrorCode.Text = c.ErrorNumber
        lblVbLine.Text = c.VBLineText.Trim
        lblVbLineNumber.Text = CStr(c.VBLineNbr)

        ' c and its CompilerErrorType must not be Nothing here.
        Dim ces As CompilerErrorSeverityTable = c.CompilerErrorType.CompilerErrorSeverity
        Me.lblSeverityIcon.ImageIndex = ces.ImageIndex
        Me.lblSeverityPrompt.Text = ces.Description

        ces = Nothing

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
