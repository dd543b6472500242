' Shows the details of one stored compiler error, looked up by its record id, and offers print and
' help actions around it. The two-argument constructor stores the project and error ids. The Load
' handler reads a CompilerErrorTable for the error id and copies its error number, text, file
' name, severity, and both the target-language line and the VB line into labels. The print menu
' items that cover the whole project build a VBProjectFile from the stored project id each time
' they run.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports VbPowerPack
Imports System.IO

Partial Public Class frmCompilerError

    ''' <summary>
    ''' Record id of the error on display; only the two-argument constructor sets it, so the
    ''' parameterless one leaves it at zero.
    ''' </summary>
    Private m_Id As Int32
    ''' <summary>
    ''' Project whose errors the project-wide print reports cover; read only through Project().
    ''' </summary>
    Private m_ProjectId As Int32

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Chains to the parameterless constructor first, so the designer controls exist before the ids
    ''' are stored; the Load handler depends on m_Id being set before the form is shown.
    ''' </summary>
    Public Sub New(ByVal projectId As Int32, ByVal id As Int32)
        Me.New()

        'Add any initialization after the InitializeComponent() call
        m_Id = id
        m_ProjectId = projectId
    End Sub

    ''' <summary>
    ''' Returns a new VBProjectFile on every call instead of caching one, so each report starts from
    ''' the stored project id.
    ''' </summary>
    Private Function Project() As VBProjectFile
        Return New VBProjectFile(m_ProjectId)
    End Function

    Private Sub frmCompilerError_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The record lookup and label filling run between MouseBusy and MouseNormal.
        MouseBusy()

        ' The history link is hidden again on every load.
        llLineFixHistory.Visible = False

        With New CompilerErrorTable(m_Id)
            lblErrorCode.Text = .ErrorNumber
            lblCsLine.Text = .AfterLineText

            ' A line number of zero means no line, so the label is left blank; for example 0 shows
            ' nothing and 12 shows "12". With Option Strict Off, the number is converted to text
            ' without an explicit cast.
            If .LineNbr = 0 Then
                lblCsLineNumber.Text = ""
            Else
                lblCsLineNumber.Text = .LineNbr
            End If

            lblDescription.Text = .ErrorText
            lblFile.Text = .File.Name

            ' The severity description fills two labels, and its ImageIndex picks the severity
            ' icon.
            With .CompilerErrorType.CompilerErrorSeverity
                lblSeverity.Text = .Description
                lblSeverityIcon.ImageIndex = .ImageIndex
                lblSeverityPrompt.Text = .Description
            End With

            ' The title is the target language name followed by " Compiler Error - " and the error
            ' number.
            lblTitle.Text = ModCSharp.TargetLanguageName & " Compiler Error - " & .ErrorNumber
            lblVbLine.Text = .VBLineText

            If .VBLineNbr = 0 Then
                lblVbLineNumber.Text = ""
            Else
                lblVbLineNumber.Text = .VBLineNbr
            End If

        End With

        MouseNormal()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        ' The Print button and the print-this-error menu item both print the same single error by
        ' id.
        PrintCompilerError(m_Id)
    End Sub

    Private Sub mnuPrintThisError_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintThisError.Click
        PrintCompilerError(m_Id)
    End Sub

    Private Sub mnuPrintErrorsBySeverity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintErrorsBySeverity.Click
        PrintCompilerErrorsBySeverity(Project, 0)
    End Sub

    Private Sub mnuPrintErrorsByFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintErrorsByFile.Click
        PrintCompilerErrorsByFile(Project)
    End Sub

    Private Sub mnuPrintErrorsByErrorCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintErrorsByErrorCode.Click
        PrintCompilerErrorsByErrorCode(Project, 0)
    End Sub


    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Private Sub mnuIntroduction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowHelp(HelpTopic.Introduction)
    End Sub

    Private Sub mnuProgramFeatures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowHelp(HelpTopic.Features)
    End Sub

    Private Sub mnuFaq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowHelp(HelpTopic.Faq)
    End Sub

    Private Sub mnuReasonsToConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowHelp(HelpTopic.TopTen)
    End Sub

    Private Sub mnuConvertProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowHelp(HelpTopic.ConvertProject)
    End Sub

    Private Sub mnuConvertMultiple_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowHelp(HelpTopic.ConvertMultipleProjects)
    End Sub

    Private Sub mnuConvertScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowHelp(HelpTopic.ConvertScript)
    End Sub

    Private Sub mnuBuyProgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BuyProgram()
    End Sub

    Private Sub mnuUnlockProgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        UnlockProgram()
    End Sub


    Private Sub llLineFixHistory_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llLineFixHistory.LinkClicked
        ' Opens the history window without blocking this form, and gives it a new table record for
        ' the same error id.
        With New frmLineFixHistory(New CompilerErrorTable(m_Id))
            .Show()
        End With
    End Sub

    Private Sub mnuUseCommandLineInterface_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowHelp(HelpTopic.UseCommandLine)

    End Sub
End Class
