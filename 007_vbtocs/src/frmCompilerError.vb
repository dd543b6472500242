' Shows the details of one compiler error record, loaded by its id when the form opens, and lets
' the user print that error or project-wide error reports. The two-argument constructor stores the
' project and error ids, and the Load handler reads the error table to fill the labels. The print
' handlers reuse those same ids. The error id also opens a line fix history window, and the
' project id builds the project object for the grouped reports.
Imports VB = Microsoft.VisualBasic

Public Class frmCompilerError
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

#Region " Local Data "

    ''' <summary>
    ''' Id of the compiler error record this form shows; it is read at Load, when printing this
    ''' error and when opening the fix history window. It stays 0 if only the parameterless
    ''' constructor is used.
    ''' </summary>
    Private m_Id As Integer
    ''' <summary>
    ''' Used only through Project() for the project-wide reports.
    ''' </summary>
    Private m_ProjectId As Integer

#End Region

#Region " Constructors and Destructors "

    ''' <summary>
    ''' MyClass.New runs the designer constructor first, so the controls exist before the ids are
    ''' stored for Load to use.
    ''' </summary>
    Public Sub New(ByVal projectId As Integer, ByVal id As Integer)
        MyClass.New()
        m_Id = id
        m_ProjectId = projectId
    End Sub


#End Region

#Region " Class Routines "

    ''' <summary>
    ''' A new project object is built on every call and nothing is cached, so each report starts
    ''' from a fresh lookup by id.
    ''' </summary>
    Private Function Project() As VBToCSDll.VBProjectFile
        Return New VBToCSDll.VBProjectFile(m_ProjectId)
    End Function
    Private Sub frmCompilerError_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The busy cursor covers the table lookup and label filling, and MouseNormal at the end
        ' restores it.
        MouseBusy()

        ' The fix history link is hidden on every load.
        llLineFixHistory.Visible = False

        With New vbtocsdll.CompilerErrorTable(m_Id)
            lblErrorCode.Text = .ErrorNumber
            lblCsLine.Text = .AfterLineText
            ' A line number of 0 leaves the label blank instead of showing "0"; a LineNbr of 12
            ' shows "12".
            If .LineNbr = 0 Then
                lblCsLineNumber.Text = ""
            Else
                lblCsLineNumber.Text = .LineNbr
            End If
            lblDescription.Text = .ErrorText
            lblFile.Text = .File.Name

            ' One severity description fills both the severity label and its prompt, and
            ' ImageIndex picks the icon from the label's image list.
            With .CompilerErrorType.CompilerErrorSeverity

                lblSeverity.Text = .Description
                lblSeverityIcon.ImageIndex = .ImageIndex
                lblSeverityPrompt.Text = .Description
            End With

            ' The title joins the target language name with the error number, for example
            ' "<language> Compiler Error - <number>".
            lblTitle.Text = VBToCSDll.ModCSharp.TargetLanguageName & " Compiler Error - " & .ErrorNumber

            lblVbLine.Text = .VBLineText
            ' The VB line number gets the same blank-for-zero handling as the converted line
            ' number.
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
        ModPrintReports.PrintCompilerError(m_Id)
    End Sub

    ''' <summary>
    ''' This menu item prints the same single-error report as the Print button.
    ''' </summary>
    Private Sub mnuPrintThisError_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintThisError.Click
        ModPrintReports.PrintCompilerError(m_Id)
    End Sub

    Private Sub mnuPrintErrorsBySeverity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintErrorsBySeverity.Click
        ' Passes the project object with a second argument of 0, as the error code report below
        ' does.
        PrintCompilerErrorsBySeverity(Project(), 0)
    End Sub

    Private Sub mnuPrintErrorsByFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintErrorsByFile.Click
        PrintCompilerErrorsByFile(Project)
    End Sub

    Private Sub mnuPrintErrorsByErrorCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintErrorsByErrorCode.Click
        PrintCompilerErrorsByErrorCode(Project(), 0)
    End Sub


    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Close()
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

    Private Sub llLineFixHistory_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llLineFixHistory.LinkClicked
        ' The history window gets a new table object for the same error id and opens with Show,
        ' which does not block, so this form stays usable.
        With New frmLineFixHistory(New VBToCSDll.CompilerErrorTable(m_Id))
            .Show()
        End With
    End Sub

    Private Sub mnuUseCommandLineInterface_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowHelp(HelpTopic.UseCommandLine)
    End Sub

#End Region
End Class
