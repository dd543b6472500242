' Shows the progress and outcome of converting one VB project, then leaves the form once results
' are viewed. The constructor takes the project, whose ConversionEvent is wired to
' ConversionEventHandler through WithEvents, and stacks three result panels over pnlConverting,
' all hidden. The first Activated records m_StartTime and runs DoConversion on the UI thread, so
' every update arrives as an event during that call. Events update counters, the progress bar and
' time estimates from m_StartTime. At completion or the trial limit,
' ConfigureScreenAfterConversion hides the progress panel and picks a result panel from
' m_CompilerErrors.
Option Strict On
Option Explicit On 
Public Class frmConverting

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Set on first activation and read by both ElapsedTime and UpdateEstimatedTimeLeft.
    ''' </summary>
    Private m_StartTime As Date

    ''' <summary>
    ''' Counts NotePosted events; unlike m_CompilerErrors it is not reset by
    ''' BeginProjectConversionEvent.
    ''' </summary>
    Private m_ConversionNotes As Int32 = 0
    Private m_CompilerErrors As Integer = 0

    ''' <summary>
    ''' WithEvents lets ConversionEventHandler use Handles m_Project.ConversionEvent, so assigning a
    ''' different project through Project moves the handler to that object's events.
    ''' </summary>
    Private WithEvents m_Project As VBProjectFile
    Public Sub New(ByVal project As VBProjectFile)
        Me.New()

        m_Project = project

        'SetLanguageName controls
        SetLanguageName(lblConvertingProject)
        SetLanguageName(lblTotalTargetLines)
        SetLanguageName(lblTargetLinesInError)
        SetLanguageName(lblYourProjectBeingConverted)
        SetLanguageName(lblCongratulations)
        SetLanguageName(lblCongratulations2)
        SetLanguageName(lblTargetCompilerErrors)

        ' Each result panel copies pnlConverting's parent, docking and bounds so all four occupy
        ' the same area and only Visible decides which one appears.
        pnlCompilerErrors.Parent = pnlConverting.Parent
        pnlCompilerErrors.Dock = pnlConverting.Dock
        pnlCompilerErrors.Left = pnlConverting.Left
        pnlCompilerErrors.Top = pnlConverting.Top
        pnlCompilerErrors.Width = pnlConverting.Width
        pnlCompilerErrors.Height = pnlConverting.Height

        pnlNoCompilerErrors.Parent = pnlConverting.Parent
        pnlNoCompilerErrors.Dock = pnlConverting.Dock
        pnlNoCompilerErrors.Left = pnlConverting.Left
        pnlNoCompilerErrors.Top = pnlConverting.Top
        pnlNoCompilerErrors.Width = pnlConverting.Width
        pnlNoCompilerErrors.Height = pnlConverting.Height

        pnlTrialLimitExceeded.Parent = pnlConverting.Parent
        pnlTrialLimitExceeded.Dock = pnlConverting.Dock
        pnlTrialLimitExceeded.Left = pnlConverting.Left
        pnlTrialLimitExceeded.Top = pnlConverting.Top
        pnlTrialLimitExceeded.Width = pnlConverting.Width
        pnlTrialLimitExceeded.Height = pnlConverting.Height

        'Assume we're gonna have error (so to speak) eventually.
        pnlNoCompilerErrors.Visible = False
        pnlCompilerErrors.Visible = False
        pnlTrialLimitExceeded.Visible = False
    End Sub

    Public Property Project() As VBProjectFile
        Get
            Return m_Project
        End Get
        Set(ByVal Value As VBProjectFile)
            m_Project = Value
        End Set
    End Property

    Private Sub UpdateStatus(ByVal msg As String)
        sbpStatus.Text = msg
    End Sub

    ''' <summary>
    ''' Builds a zero-padded mm:ss string from the Minutes and Seconds components, e.g. 75 seconds
    ''' gives "01:15"; hours are not included, so 1 h 5 min 3 s shows "05:03".
    ''' </summary>
    Private Function ElapsedTime() As String
        Dim elapsedTimeValue As System.TimeSpan = (Now.Subtract(m_StartTime))

        Dim formattedTime As String = ""
        If elapsedTimeValue.Minutes < 10 Then
            formattedTime += "0"
        End If
        formattedTime = formattedTime & elapsedTimeValue.Minutes.ToString & ":"
        If elapsedTimeValue.Seconds < 10 Then
            formattedTime += "0"
        End If
        formattedTime += elapsedTimeValue.Seconds.ToString

        Return formattedTime
    End Function

    Private Sub UpdateElapsedTime()
        sbpTime.Text = ElapsedTime()
        ' Pumps pending messages so labels repaint and Timer1 can tick while the synchronous
        ' DoConversion holds the UI thread.
        Application.DoEvents()
    End Sub

    Private Sub UpdateEstimatedTimeLeft()
        'Determine the estimated time left in conversion
        Dim percentageDone As Integer = pbStatus.Value
        ' Returning early at 0% avoids dividing by zero below.
        If percentageDone = 0 Then
            Me.lblEstimatedTimeLeft.Text = ""
            Me.lblEstimatedTimeLeft.Refresh()
            Exit Sub
        End If

        Dim percentageLeft As Int64 = 100 - percentageDone
        Dim timeTaken As System.TimeSpan = (Now.Subtract(m_StartTime))

        ' Linear extrapolation: at 25% after 60 s, 75 × 60 s / 25 = 180 s remaining, shown as "3
        ' minutes". Only the Minutes component is used, so 75 minutes reads "15 minutes".
        Dim estimatedRemainingTicks As Double = (percentageLeft * timeTaken.Ticks) / percentageDone
        Dim estimatedRemainingTimeSpan As System.TimeSpan = New System.TimeSpan(CType(estimatedRemainingTicks, Long))

        If estimatedRemainingTimeSpan.Minutes >= 1 Then
            Me.lblEstimatedTimeLeft.Text = CStr(estimatedRemainingTimeSpan.Minutes) & " minutes"
        Else
            Me.lblEstimatedTimeLeft.Text = "Less than 1 minute"
        End If
        Me.lblEstimatedTimeLeft.Refresh()
    End Sub

    Public Sub ConversionEventHandler( _
    ByVal eventtype As ModConversionEventTypes.ConversionEventType, _
    ByVal obj1 As Object, _
    ByVal obj2 As Object, _
    ByVal msg As String) Handles m_Project.ConversionEvent
        ' Exceptions are swallowed so a display failure does not propagate back into the
        ' conversion code that raised the event.
        Try

            ' Runs on every event, using whatever percentage PercentCompleteEvent last put in
            ' pbStatus.
            UpdateEstimatedTimeLeft()

            Select Case eventtype

                Case ModConversionEventTypes.ConversionEventType.BeginFileConversionEvent
                    sbpConverting.Text = msg
                Case ModConversionEventTypes.ConversionEventType.BeginProjectConversionEvent
                    m_CompilerErrors = 0
                Case ModConversionEventTypes.ConversionEventType.BeginTargetCompilationEvent
                Case ModConversionEventTypes.ConversionEventType.TargetCompileCompletedEvent
                    lblCsLines.Text = CStr(Project.NbrTargetLines)
                Case ModConversionEventTypes.ConversionEventType.TargetCompileErrorEvent
                    m_CompilerErrors = m_CompilerErrors + 1
                ' ConfigureScreenAfterConversion shows one compiler panel, so both are hidden
                ' again afterwards to leave only the trial panel visible.
                Case ModConversionEventTypes.ConversionEventType.TrialVersionLimitExceeded
                    ConfigureScreenAfterConversion()
                    pnlCompilerErrors.Visible = False
                    pnlNoCompilerErrors.Visible = False
                    pnlTrialLimitExceeded.Visible = True
                    UpdateStatus("Trial Limit Exceeded")
                    MouseNormal()
                Case ModConversionEventTypes.ConversionEventType.NotePosted
                    m_ConversionNotes = m_ConversionNotes + 1
                    lblConversionNotes.Text = CStr(m_ConversionNotes)

                Case ModConversionEventTypes.ConversionEventType.PhaseStarting
                    'do nothing
                Case ModConversionEventTypes.ConversionEventType.ProjectConversionCompletedEvent
                    lblCompilerErrors.Text = CStr(m_CompilerErrors)
                    lblConversionNotes.Text = CStr(m_ConversionNotes)

                    ' Final figures are read from the project once conversion is complete.
                    lblVBLines.Text = CStr(Project.NbrPhysicalLines)
                    lblCsLines.Text = CStr(Project.NbrTargetLines)
                    lblCsLinesInError.Text = CStr(Project.NbrTargetLinesInError(False))
                    lblPctAccurate.Text = FormatPercent(Project.PctAccurate, 2)

                    ' PercentCompleteEvent caps at 99, so the bar reaches 100 only here.
                    pbStatus.Value = 100

                    ' Shrinks the per-file panel to its minimum and lets the status panel spring
                    ' to fill the freed width.
                    sbpConverting.AutoSize = StatusBarPanelAutoSize.None
                    sbpConverting.Text = ""
                    sbpConverting.Icon = Nothing
                    sbpConverting.Width = sbpConverting.MinWidth

                    sbpStatus.Width = 200
                    sbpStatus.AutoSize = StatusBarPanelAutoSize.Spring

                    ConfigureScreenAfterConversion()
                    UpdateStatus("Conversion Done")
                    ' When the setting asks to view results, the form closes itself right away.
                    If ApplicationSettings.AfterConvertingAction = AfterConvertingActionType.ViewResults Then ViewResults()

                Case ModConversionEventTypes.ConversionEventType.PercentCompleteEvent
                    ' obj1 is treated as a fraction: 0.456 gives CInt(45.6) = 46. Capping at 99
                    ' keeps 100 for completion, and updating only on a change limits redraws and
                    ' DoEvents calls.
                    Dim m As Integer = CInt(CDbl(obj1) * 100)
                    If m > 99 Then m = 99
                    If pbStatus.Value <> m Then
                        pbStatus.Value = m
                        UpdateElapsedTime()
                        pbStatus.Refresh()
                        UpdateStatus(CStr(m) & "% Done")
                    End If

            End Select 'eventtype
        Catch ex As Exception
            'for right now, just ignore exceptions
        End Try

    End Sub

    ''' <summary>
    ''' Stops the elapsed-time timer and shows the no-errors panel when m_CompilerErrors is 0,
    ''' otherwise the errors panel.
    ''' </summary>
    Private Sub ConfigureScreenAfterConversion()
        Timer1.Enabled = False
        pnlConverting.Visible = False
        btnViewResults.Visible = True
        If m_CompilerErrors = 0 Then
            pnlNoCompilerErrors.Visible = True
        Else
            pnlCompilerErrors.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Ticks are processed only when messages are pumped, which during conversion happens through
    ''' the DoEvents in UpdateElapsedTime.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        UpdateElapsedTime()
    End Sub

    ''' <summary>
    ''' Activated fires each time the form regains focus; this flag makes the conversion start only
    ''' once.
    ''' </summary>
    Private m_FirstActivated As Boolean = True
    Private Sub frmConverting_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If m_FirstActivated Then
            m_FirstActivated = False 'set this property first to eliminate chance of re-entrancy
            MouseBusy()
            m_StartTime = Now
            Timer1.Enabled = True
            Me.lblVBLines.Text = CStr(Project.NbrPhysicalLines)
            ' Blocks until conversion finishes; all progress and result updates come through
            ' ConversionEventHandler inside this call.
            Project.DoConversion()
            MouseNormal()
        End If
    End Sub

    Private Sub btnViewResults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewResults.Click
        ViewResults()
    End Sub

    ''' <summary>
    ''' Closing the form is the whole action; failures go to HandleException instead of escaping the
    ''' click or event handler.
    ''' </summary>
    Private Sub ViewResults()
        Try

            Me.Close()

        Catch ex As Exception
            HandleException(ex)

        End Try
    End Sub

End Class
