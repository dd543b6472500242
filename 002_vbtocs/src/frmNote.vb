' Shows the details of a single conversion note in a form. On load it reads the note record by its
' id, follows it to its note type and then to that type's severity, and fills the labels and the
' severity icon from those three records. The note and project ids are stored only by the
' two-argument constructor, so a form made with the parameterless constructor keeps both at zero.
' The print button and menu items pass either the note id, or a project object built from the
' project id, to the report module. The remaining menu handlers forward to help, purchase and
' unlock routines in the shared module.
Partial Public Class frmNote

#Region " Instance Variables "
    Private m_NoteId As Integer
    Private m_ProjectId As Integer

#End Region


#Region " Public Interface "
    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    Public Sub New(ByVal projectId As Integer, ByVal noteId As Integer)
        ' MyClass.New runs this class's own parameterless constructor, so the controls are built
        ' by InitializeComponent before the ids are stored for the Load handler to use.
        MyClass.New()

        Me.m_NoteId = noteId
        Me.m_ProjectId = projectId
    End Sub
#End Region

#Region " Event Handlers "

    Private Sub frmNote_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The note is looked up only when the form loads, so the id set in the constructor decides
        ' which record is shown.
        Dim note As New ConversionNoteTable(Me.m_NoteId)

        With note
            lblCsAfterLine.Text = .AfterLineText
            lblCsLineNbr.Text = CStr(.LineNbr)
            lblFile.Text = .File().NameWithoutDirectory
            lblVbLine.Text = .VBLineText
            lblVbLineNbr.Text = CStr(.VBLineNbr)

            ' The type comes from the note and the severity from the type, so the type description
            ' and the severity always describe the note that was loaded.
            Dim type As ConversionNoteTypeTable = .ConversionNoteType()
            lblNoteType.Text = type.ShortDescription
            lblDescription.Text = type.LongDescription

            Dim severity As ConversionNoteSeverityTable = type.ConversionNoteSeverity()
            lblSeverity.Text = severity.Description
            lblSeverityIcon.ImageIndex = severity.ImageIndex

            severity = Nothing
            type = Nothing
        End With

        ' CStr turns a zero line number into "0", and these checks show it as a blank instead; for
        ' example, a note with VBLineNbr 0 and LineNbr 12 shows an empty VB number and "12" for
        ' C#.
        If lblVbLineNbr.Text = "0" Then
            lblVbLineNbr.Text = ""
        End If

        If lblCsLineNbr.Text = "0" Then
            lblCsLineNbr.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Builds a new VBProjectFile from the stored project id each time it is called, so each
    ''' project-wide report gets a fresh object.
    ''' </summary>
    Private Function Project() As VBProjectFile
        Return New VBProjectFile(Me.m_ProjectId)
    End Function

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Private Sub PrintReport()
        ModPrintReports.PrintConversionNote(Me.m_NoteId)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        '-- do the printing
        PrintReport()
    End Sub

    ''' <summary>
    ''' Prints the same single-note report as the Print button, calling the report module directly.
    ''' </summary>
    Private Sub mnuPrintThisNote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintThisNote.Click
        '-- do the printing
        ModPrintReports.PrintConversionNote(Me.m_NoteId)
    End Sub

    Private Sub mnuPrintNotesBySeverity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintNotesBySeverity.Click
        ' do the printing
        ModPrintReports.PrintNotesBySeverity(Project(), 0)
    End Sub

    Private Sub mnuPrintNotesByFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintNotesByFile.Click
        '-- do the printing
        ModPrintReports.PrintNotesByFile(Project())
    End Sub

    Private Sub mnuPrintNotesByType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintNotesByType.Click
        '-- do the printing
        ModPrintReports.PrintNotesByType(Project(), 0)
    End Sub

    ''' <summary>
    ''' Each help item passes its own HelpTopic value to the shared ShowHelp routine.
    ''' </summary>
    Private Sub mnuIntroduction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        modVbtocs.ShowHelp(HelpTopic.Introduction)
    End Sub

    Private Sub mnuProgramFeatures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        modVbtocs.ShowHelp(HelpTopic.Features)
    End Sub

    Private Sub mnuFaq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        modVbtocs.ShowHelp(HelpTopic.Faq)
    End Sub

    Private Sub mnuReasonsToConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        modVbtocs.ShowHelp(HelpTopic.TopTen)
    End Sub

    Private Sub mnuConvertProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        modVbtocs.ShowHelp(HelpTopic.ConvertProject)
    End Sub

    Private Sub mnuConvertMultiple_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        modVbtocs.ShowHelp(HelpTopic.ConvertMultipleProjects)
    End Sub

    Private Sub mnuConvertScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        modVbtocs.ShowHelp(HelpTopic.ConvertScript)
    End Sub

    Private Sub mnuBuyProgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        modVbtocs.BuyProgram()
    End Sub

    Private Sub mnuUnlockProgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        modVbtocs.UnlockProgram()
    End Sub


    Private Sub mnuUseCommandLineInterface_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        modVbtocs.ShowHelp(HelpTopic.UseCommandLine)
    End Sub

#End Region
End Class
