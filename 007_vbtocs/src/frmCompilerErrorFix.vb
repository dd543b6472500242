' A dialog that shows one compiler error: the target-language lines before and after it, the
' matching VB line and numbers, the error code and text, and a severity icon and prompt.
Imports vbtocsdll
Imports vbtocsdll.ModADO
Imports vbtocsdll.modFile
Imports vbtocsdll.ModCSharp
Imports vbtocsdll.ModGeneratorsProjects
Imports vbtocsdll.ModCodeGenerator

Public Class frmCompilerErrorFix
#Region "New"
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    Public Sub New(ByVal c As CompilerErrorTable)
        ' Chaining to the parameterless constructor runs InitializeComponent first, so every label
        ' exists before it is filled.
        Me.New()
        ' Captions designed with the literal "C#" are rewritten to the configured target language
        ' name.
        Me.lblTargetLineAfter.Text = Me.lblTargetLineAfter.Text.Replace("C#", ModCSharp.TargetLanguageName)
        Me.lblTargetLineBefore.Text = Me.lblTargetLineBefore.Text.Replace("C#", ModCSharp.TargetLanguageName)
        Me.lblTitle.Text = Me.lblTitle.Text.Replace("C#", ModCSharp.TargetLanguageName)
        With c
            Me.lblCsLineAfter.Text = .AfterLineText.Trim
            Me.lblCsLineBefore.Text = .BeforeLineText.Trim
            Me.lblCsLineNumber.Text = CStr(.LineNbr)
            Me.lblCsLineNbr2.Text = CStr(.LineNbr)
            Me.lblDescription.Text = .ErrorText.Trim
            Me.lblErrorCode.Text = .ErrorNumber
            Me.lblVbLine.Text = .VBLineText.Trim
            Me.lblVbLineNumber.Text = CStr(.VBLineNbr)
            With .CompilerErrorType.CompilerErrorSeverity
                ' The icon is picked by the severity's index into the label's image list.
                Me.lblSeverityIcon.ImageIndex = .ImageIndex
                Me.lblSeverityPrompt.Text = .Description
            End With
        End With
    End Sub
#End Region

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
