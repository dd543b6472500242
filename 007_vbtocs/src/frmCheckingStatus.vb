' Shows a status form that reads a VB project, checks it for conversion problems and then either
' reports the results or starts the conversion. The Activated handler creates the project object,
' and that object's ConversionEvent drives everything else through CheckCodeEventHandler: status
' text, line count, progress bar and per-severity tallies. The completion event chooses the result
' message and, depending on ApplicationSettings, may hand off to ConvertProject. A timer refreshes
' the elapsed and estimated remaining time from m_StartTime while the check runs.
Imports vbtocsdll

Public Class frmCheckingStatus
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub
    Private WithEvents m_Project As VBProjectFile 'Project in project state which is being converted.

    Private m_ProjectFileName As String
    Private m_IsCancelled As Boolean = False            'Set to true if user cancels the conversion.
    Private m_StartTime As Date                         'Start time of the conversion process.
    ''' <summary>
    ''' Lower numeric severity values are treated as more serious, so a new severity is kept only
    ''' when it is smaller; 999 means no problem has been found yet.
    ''' </summary>
    Private highestSeverityId As Integer = 999          'What is the severity rating of the highest severity problem found when checking a project for problems.
    Private m_FirstActivated As Boolean = True          'Has this form ever been Activated before

    Public Sub New(ByVal projectFileName As String)
        Me.New()
        m_ProjectFileName = projectFileName
    End Sub

    Public Property Project() As VBProjectFile
        Get
            Return m_Project
        End Get
        Set(ByVal Value As VBProjectFile)
            m_Project = Value
        End Set
    End Property

    Private Sub frmCheckingStatus_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form is sized to fit the severity list view plus a small margin.
        Me.Width = lvSeverity.Width + lvSeverity.Left + 5
        ' The results panel is placed exactly over the checking panel, so switching their Visible
        ' flags swaps one view for the other in the same space.
        pnlResults.Location = pnlChecking.Location
        pnlResults.Size = pnlChecking.Size

        pnlChecking.Visible = True
        pnlResults.Visible = False
        pbStatus.Visible = True
    End Sub
    ''' <summary>
    ''' Adds one to the count column of the given severity row and also to row 4, which counts every
    ''' problem found. Rows 0 to 3 are critical, high, medium and low, in the order
    ''' CheckCodeEventHandler uses.
    ''' </summary>
    Private Sub IncrementProblemType(ByVal index As Integer)
        Dim oL As ListViewItem

        oL = lvSeverity.Items(index)

        ' The count is kept only as the sub-item's text, so it is parsed, incremented and written
        ' back each time.
        oL.SubItems(1).Text = CInt(oL.SubItems(1).Text) + 1

        oL = lvSeverity.Items(4)

        oL.SubItems(1).Text = CInt(oL.SubItems(1).Text) + 1
        lvSeverity.Refresh()
    End Sub
    'A general function called by the project object, whenever an event occurs.
    Public Sub CheckCodeEventHandler(ByVal eventtype As ConversionEventType, ByVal obj1 As Object, ByVal obj2 As Object, ByVal msg As String) Handles m_Project.ConversionEvent
        ' Any exception in the cases below is caught and reported, so it never propagates back
        ' into the project object that raised the event.
        Try
            ' Cancellation takes effect only when the project raises its next event.
            If m_IsCancelled Then
                Cursor = Cursors.Arrow
                Me.Close()
            End If

            Select Case eventtype
                Case ConversionEventType.cetFormulateFile
                    UpdateStatus(msg)
                Case ConversionEventType.cetBindReferences
                    UpdateStatus(msg)
                Case ConversionEventType.cetCreateOutputFiles

                    UpdateStatus(msg)

                Case ConversionEventType.cetReadingFile

                    'obj1 = file being read
                    'obj2 = number of lines in file

                    Dim f As VBFile

                    f = obj1

                    UpdateStatus("Reading " + f.FileNameWithoutDirectory)

                    ' The label text holds the running line total across all files read, so it has
                    ' to start as a number.
                    lblLines.Text = CInt(lblLines.Text) + CInt(obj2)

                    ' Once the accumulated line count passes TrialLines, the trial dialog is shown
                    ' and this form closes.
                    If IsTrialVersion Then
                        If CInt(lblLines.Text) > TrialLines Then
                            Dim dlg As New frmTrialLimitExceeded()
                            dlg.ShowDialog()
                            Me.Close()
                        End If
                    End If

                    lblLines.Refresh()

                Case ConversionEventType.cetPreprocess
                    'do nothing

                Case ConversionEventType.cetCPS2Assembly
                    Dim refer As AssemblyReference
                    refer = obj1

                    UpdateStatus("Checking Assembly " & refer.Name)

                Case ConversionEventType.cetFoundProblem
                    ' Critical always overwrites highestSeverityId. The other severities replace
                    ' it only if they are more serious than what has already been seen.
                    Select Case GetSeverity(obj1)
                        Case ProblemSeverity.prsCritical
                            IncrementProblemType(0)
                            lvSeverity.Items(0).BackColor = Color.Salmon

                            highestSeverityId = ProblemSeverity.prsCritical
                        Case ProblemSeverity.prsHigh
                            IncrementProblemType(1)
                            If ProblemSeverity.prsHigh < highestSeverityId Then highestSeverityId = ProblemSeverity.prsHigh
                        Case ProblemSeverity.prsLow
                            IncrementProblemType(3)
                            If ProblemSeverity.prsLow < highestSeverityId Then highestSeverityId = ProblemSeverity.prsLow
                        Case ProblemSeverity.prsMedium
                            IncrementProblemType(2)
                            If ProblemSeverity.prsMedium < highestSeverityId Then highestSeverityId = ProblemSeverity.prsMedium
                    End Select
                    ' Lets the UI repaint the updated counts while the check continues.
                    Application.DoEvents()

                Case ConversionEventType.cetConvertStaticsOutputFile
                    UpdateStatus("Checking for Problems...")

                Case ConversionEventType.cetConversionCompleted
                    ' Fills the bar before hiding it and stops the timer, so the elapsed time
                    ' stops at the completion time.
                    pbStatus.Value = pbStatus.Maximum
                    Me.Cursor = Cursors.Arrow
                    pbStatus.Visible = False

                    UpdateStatus("Done.")
                    Timer1.Enabled = False
                    System.Windows.Forms.Application.DoEvents()

                    'Display the appropriate check completed message:
                    If highestSeverityId < 999 Then
                        ' The table entry for the worst severity found supplies the icon, message
                        ' and title. A critical result also disables the Convert button.
                        Dim sSev As New ProblemSeverityTable(highestSeverityId)

                        lblPicture.ImageIndex = sSev.ImageIndex
                        lblMessage.Text = sSev.WarningMessage
                        Me.Text = sSev.WarningTitle
                        If sSev.IsCritical Then btnConvert.Enabled = False

                        'If "immediately convert" option is selected in ApplicationSettings, not to show results:
                        If ApplicationSettings.AfterCheckingForProblemsAction = AfterCheckingActionType.acConvertImmediately Then
                            If Not sSev.IsCritical Then
                                ConvertProject()
                            End If
                        ElseIf ApplicationSettings.AfterCheckingForProblemsAction = AfterCheckingActionType.acConvertWhenOnlyMedium Then
                            If Not sSev.IsCritical AndAlso Not sSev.IsHigh Then
                                ConvertProject()
                            End If
                        ElseIf ApplicationSettings.AfterCheckingForProblemsAction = AfterCheckingActionType.acConvertWhenOnlyLow Then
                            If sSev.IsLow Then
                                ConvertProject()
                            End If
                        End If

                    Else
                        lblPicture.ImageIndex = 6
                        lblMessage.Text = "No potential conversion problems found."

                        btnConvert.Text = "      Convert"
                        btnViewProblems.Enabled = False

                        ' With no problems found, every setting except acShowResults converts
                        ' straight away.
                        If ApplicationSettings.AfterCheckingForProblemsAction <> AfterCheckingActionType.acShowResults Then
                            'If no errors are found, convert unless the results should be shown
                            ConvertProject()
                        End If
                    End If

                    pnlChecking.Visible = False
                    pnlResults.Visible = True
                    lvSeverity.Height = pnlChecking.Height

                Case ConversionEventType.cetCreateStaticsOutputFile
                    'do nothing
                Case ConversionEventType.cetNamespace
                    'Set the counter to the progress:
                    pbStatus.Value = CInt(CDbl(obj1) * 100)
                    ' The value comes from obj1 scaled to a percentage, for example 0.42 gives 42.
                    ' UpdateEstimatedTimeLeft relies on this 0 to 100 range.
                    pbStatus.Refresh()

                Case ConversionEventType.cetCreatingNamespaceSymbolTable
                    'Do nothing:

            End Select

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Guarded by m_FirstActivated because Activated fires each time the form regains focus, and
    ''' the project must be read only once.
    ''' </summary>
    Private Sub frmCheckingStatus_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        'Reads the project and checks it for problems the first time the form is activated.
        If m_FirstActivated Then
            m_StartTime = Now

            UpdateStatus("Reading Project...")
            m_FirstActivated = False
            Timer1.Enabled = True
            Cursor = Cursors.WaitCursor
            Application.DoEvents()

            ' Assigning through the property sets the WithEvents field, so CheckCodeEventHandler
            ' is connected before FindVBCodeProblems starts raising events.
            Me.Project = New VBProjectFile(m_ProjectFileName)
            m_Project.UpdateProjectStatus(ProjectStatus.prjReadState)

            m_Project.FindVBCodeProblems(ProblemType.ptAll)
        End If
    End Sub

    ''' <summary>
    ''' Every status change also refreshes the elapsed time and pumps messages, which keeps the form
    ''' responsive while the check runs.
    ''' </summary>
    Private Sub UpdateStatus(ByVal msg As String)
        sbpStatus.Text = msg
        UpdateElapsedTime()
    End Sub

    ''' <summary>
    ''' Only sets the flag. The form closes when CheckCodeEventHandler handles the next project
    ''' event.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        UpdateStatus("Cancelling...")
        m_IsCancelled = True
    End Sub
    Private Sub UpdateEstimatedTimeLeft()
        Dim sp As TimeSpan
        Dim duration As Object

        ' With no progress yet there is no rate to extrapolate from, and dividing by zero is
        ' avoided.
        If pbStatus.Value = 0 Then
            lblEstimatedTimeLeft.Text = "Unknown"

            Return
        End If

        ' Remaining time is elapsed time scaled by the share of work left to the share done. For
        ' example, 25% done after 60 seconds gives 75 × 60 / 25 = 180 seconds, shown as 3 minutes.
        duration = ((100 - pbStatus.Value) * (Now.Ticks - m_StartTime.Ticks)) / pbStatus.Value
        sp = New TimeSpan(duration)


        If sp.TotalMinutes < 1 Then
            lblEstimatedTimeLeft.Text = "Less than 1 minute"
        Else
            lblEstimatedTimeLeft.Text = CInt(Math.Floor(sp.TotalMinutes)) & " minutes"
        End If
        lblEstimatedTimeLeft.Refresh()
    End Sub
    ''' <summary>
    ''' Formats the time since m_StartTime as mm:ss with leading zeros, for example 1 minute 5
    ''' seconds gives "01:05". It uses the Minutes and Seconds components of the TimeSpan.
    ''' </summary>
    Private Function ElapsedTime() As String

        Dim sp As TimeSpan
        sp = New TimeSpan(Now.Ticks - m_StartTime.Ticks)
        ElapsedTime = ""

        If sp.Minutes < 10 Then ElapsedTime = ElapsedTime + "0"
        ElapsedTime = ElapsedTime + sp.Minutes.ToString + ":"
        If sp.Seconds < 10 Then ElapsedTime = ElapsedTime + "0"
        ElapsedTime = ElapsedTime + sp.Seconds.ToString

    End Function
    Private Sub UpdateElapsedTime()
        sbpTime.Text = ElapsedTime()
        Application.DoEvents()
    End Sub


    ''' <summary>
    ''' Runs only while Timer1 is enabled, from the first activation until the completion event.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        UpdateElapsedTime()
        UpdateEstimatedTimeLeft()
    End Sub

    Private Sub btnViewProblems_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewProblems.Click
        ' The results form is created before this form closes so that it receives the project, and
        ' it opens on the problems view.
        Dim dlg As New frmProjectResults(Project, InitialView.Problems)

        Me.Close()
        dlg.Show()
    End Sub

    Private Sub btnConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConvert.Click
        ConvertProject()
    End Sub

    ''' <summary>
    ''' Called from the button and from the automatic paths in the completion event. This form
    ''' closes first, the conversion dialog runs modally, and then the results open on the files
    ''' view.
    ''' </summary>
    Private Sub ConvertProject()
        'create an instance of the conversion dialog and show it.

        Me.Close()

        Dim dlg As New frmConverting(m_Project)

        dlg.ShowDialog()

        Dim resultsDialog As New frmProjectResults(m_Project, InitialView.Files)
        resultsDialog.Show()
    End Sub
End Class
