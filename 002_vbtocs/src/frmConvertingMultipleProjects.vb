''' <summary>
''' Converts a list of projects one after another, the first time the form is activated, and keeps
''' running totals of line counts and outcomes. For each project it checks for problems and converts
''' it only if no critical problem is found. The Activated handler runs the whole loop on the UI
''' thread and calls Application.DoEvents to keep the window responsive. ConversionEventHandler
''' receives events from the current project through the WithEvents field and updates the outcome
''' counters and the progress bar. When the loop ends, the status bar is rearranged and one of three
''' result panels is shown, chosen from the counters.
''' </summary>
Public Class frmConvertingMultipleProjects

    ''' <summary>
    ''' Because the field is declared WithEvents, assigning a new project through Project moves
    ''' ConversionEvent handling to that instance. Only the current project's events reach
    ''' ConversionEventHandler.
    ''' </summary>
    Private WithEvents m_Project As VBProjectFile

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Each element of projectIds must convert to Integer, because the Activated loop enumerates
    ''' the list As Integer.
    ''' </summary>
    Public Sub New(ByVal projectIds As System.Collections.ArrayList)
        Me.New()

        modVbtocs.SetLanguageName(lblYourProjectsBeingConverted)
        modVbtocs.SetLanguageName(lblTotalTargetLines)
        modVbtocs.SetLanguageName(lblTargetLinesInError)
        modVbtocs.SetLanguageName(lblCongratulations)
        modVbtocs.SetLanguageName(lblConvertingMultiple)
        modVbtocs.SetLanguageName(lblCongratulations2)
        modVbtocs.SetLanguageName(lblManuallyFixCompilerErrors)

        m_ProjectIds = projectIds
        Initialize()
    End Sub

    ''' <summary>
    ''' Gets the group's project ids from the database and passes them to the list constructor.
    ''' </summary>
    Public Sub New(ByVal projectGroupId As Integer)
        Me.New(ModDatabase.GetProjectIdsInProjectGroup(projectGroupId))
    End Sub

    ''' <summary>
    ''' Places each result panel exactly over the converting panel by copying its parent, dock,
    ''' position and size, then hides them. Only the converting panel shows until
    ''' ConfigureScreenAfterConversion picks one.
    ''' </summary>
    Private Sub Initialize()
        Try
            Me.pnlCompilerErrors.Parent = Me.pnlConverting.Parent
            Me.pnlCompilerErrors.Dock = Me.pnlConverting.Dock
            Me.pnlCompilerErrors.Left = Me.pnlConverting.Left
            Me.pnlCompilerErrors.Top = Me.pnlConverting.Top
            Me.pnlCompilerErrors.Width = Me.pnlConverting.Width
            Me.pnlCompilerErrors.Height = Me.pnlConverting.Height

            Me.pnlNoCompilerErrors.Parent = Me.pnlConverting.Parent
            Me.pnlNoCompilerErrors.Dock = Me.pnlConverting.Dock
            Me.pnlNoCompilerErrors.Left = Me.pnlConverting.Left
            Me.pnlNoCompilerErrors.Top = Me.pnlConverting.Top
            Me.pnlNoCompilerErrors.Width = Me.pnlConverting.Width
            Me.pnlNoCompilerErrors.Height = Me.pnlConverting.Height

            Me.pnlTrialLimitExceeded.Parent = Me.pnlConverting.Parent
            Me.pnlTrialLimitExceeded.Dock = Me.pnlConverting.Dock
            Me.pnlTrialLimitExceeded.Left = Me.pnlConverting.Left
            Me.pnlTrialLimitExceeded.Top = Me.pnlConverting.Top
            Me.pnlTrialLimitExceeded.Width = Me.pnlConverting.Width
            Me.pnlTrialLimitExceeded.Height = Me.pnlConverting.Height

            Me.pnlNoCompilerErrors.Visible = False
            Me.pnlCompilerErrors.Visible = False
            Me.pnlTrialLimitExceeded.Visible = False
        Catch exc As Exception
            ModMain.HandleException(exc)
        End Try
    End Sub

    Private m_StartTime As DateTime
    Private m_ProjectIds As System.Collections.ArrayList
    ''' <summary>
    ''' m_NbrSuccessful and m_NbrWithErrors are counted in ConversionEventHandler, m_NbrNotConverted
    ''' in the Activated loop, and m_NbrExceedingTrial from the trial-limit event. Together they
    ''' decide which result panel appears.
    ''' </summary>
    Private m_NbrSuccessful As Integer = 0
    Private m_NbrWithErrors As Integer = 0
    Private m_NbrNotConverted As Integer = 0
    Private m_NbrExceedingTrial As Integer = 0
    ''' <summary>
    ''' True only while FindVBCodeProblems runs, so progress events raised during the problem scan
    ''' do not move the progress bar.
    ''' </summary>
    Private m_Checking As Boolean = False
    Private m_CurrentProjectNbr As Integer = 0
    ''' <summary>
    ''' Activated fires every time the form regains focus, so this flag makes sure the conversion
    ''' runs only once.
    ''' </summary>
    Private m_FirstActivated As Boolean = True

    Private Sub frmConvertingMultipleProjects_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If m_FirstActivated = True Then
            m_FirstActivated = False
            modVbtocs.MouseBusy()
            ' ElapsedTime and UpdateEstimatedTimeLeft both measure from this start time, and the
            ' timer keeps the elapsed display ticking.
            m_StartTime = Now
            Timer1.Enabled = True
            Application.DoEvents()

            Dim nbrProjectsToConvert As Integer = m_ProjectIds.Count

            m_CurrentProjectNbr = 0
            For Each projectId As Integer In m_ProjectIds
                m_CurrentProjectNbr += 1
                ' For example, the second of five projects shows "(2 of 5)".
                lblProjectNo.Text = "(" & m_CurrentProjectNbr & " of " & nbrProjectsToConvert & ")"
                lblProjectNo.Refresh()
                ' Replacing the project through the property also rewires the WithEvents handler,
                ' so events from the previous project are no longer handled.
                Me.Project = New VBProjectFile(projectId)
                lblConvertingMsg.Text = "      Converting: " & Me.Project.FileNameWithoutDirectory()
                lblConvertingMsg.Visible = True
                lblConvertingMsg.Refresh()

                m_Checking = True
                Me.Project.FindVBCodeProblems(ModMain.ProblemType.All)
                m_Checking = False
                ' A project with critical problems is counted as not converted and adds nothing to
                ' the line totals.
                If Me.Project.HasCriticalProblems() = True Then
                    m_NbrNotConverted += 1
                    lblProjectsWithProblems.Text = CStr(m_NbrNotConverted)
                Else
                    Me.Project.DoConversion()
                    ' The running totals are kept in the label texts themselves, so these labels
                    ' must start with numeric text for CInt to succeed.
                    lblVBLines.Text = CStr(CInt(lblVBLines.Text) + Me.Project.NbrPhysicalLines)
                    lblCsLines.Text = CStr(CInt(lblCsLines.Text) + Me.Project.NbrTargetLines())
                    lblCsLinesInError.Text = CStr(CInt(lblCsLinesInError.Text) + Me.Project.NbrTargetLinesInError(False))
                    ' Guards against dividing by zero. Otherwise, for example, 1000 target lines
                    ' with 25 in error give (1000 - 25) / 1000, shown as "97.50%".
                    If CInt(lblCsLines.Text) = 0 Then
                        lblPctAccurate.Text = "0%"
                    Else
                        lblPctAccurate.Text = FormatPercent((CDbl(lblCsLines.Text) - CDbl(lblCsLinesInError.Text)) / CDbl(lblCsLines.Text), 2)
                    End If
                End If
                Application.DoEvents()
                UpdateElapsedTime()
            Next
            ' UpdatePctDone never sets 100, since it clamps larger values to 99, so the bar is
            ' filled here once every project is done.
            pbStatus.Value = pbStatus.Maximum
            UpdateStatus("100% Done")
            lblProjectNo.Text = "Done"
            lblConvertingMsg.Visible = False
            ' Collapses the converting panel of the status bar and lets the status panel spring to
            ' fill the freed width.
            sbpConverting.AutoSize = StatusBarPanelAutoSize.None
            sbpConverting.Text = ""
            sbpConverting.Icon = Nothing
            sbpConverting.Width = sbpConverting.MinWidth
            sbpStatus.Width = 200
            sbpStatus.AutoSize = StatusBarPanelAutoSize.Spring
            ConfigureScreenAfterConversion()
            modVbtocs.MouseNormal()
        End If
    End Sub

    ''' <summary>
    ''' With three projects, halfway through the second one this gives 100 * (0.5 + 1) / 3 = 50. The
    ''' bar, elapsed time and status text are updated only when the value changes.
    ''' </summary>
    Private Sub UpdatePctDone(ByVal currentProjectPctDone As Integer)
        ' Compute nbr projects converted plus percent of project currently being converted
        ' divided by total number of projects to be converted

        '*** If we put progressbar on separate thread, then we will need to marshall the call
        'See "Delegates and Events"
        Dim pctDone As Integer = CInt(100 * ((currentProjectPctDone / 100) + (m_CurrentProjectNbr - 1)) / m_ProjectIds.Count)
        modVbtocs.MouseBusy()
        If pctDone <> pbStatus.Value Then
            If pctDone > 100 Then pctDone = 99
            pbStatus.Value = pctDone
            UpdateElapsedTime()
            pbStatus.Refresh()
            UpdateStatus(pctDone & "% Done")
        End If
        modVbtocs.MouseBusy()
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

    Public Sub ConversionEventHandler(ByVal eventtype As ModConversionEventTypes.ConversionEventType, ByVal obj1 As Object, ByVal obj2 As Object, ByVal msg As String) Handles m_Project.ConversionEvent
        Static m_NbrCompilerProblems As Integer
        Try
            UpdateEstimatedTimeLeft()
            Select Case eventtype
                Case ModConversionEventTypes.ConversionEventType.FindingVbCodeProblemsBegin
                    sbpConverting.Text = msg
                Case ModConversionEventTypes.ConversionEventType.FindingVbCodeProblemsStart
                    m_NbrCompilerProblems = 0
                Case ModConversionEventTypes.ConversionEventType.FindingVbCodeProblemsFinished
                Case ModConversionEventTypes.ConversionEventType.VbCodeCompilerProblem
                    m_NbrCompilerProblems += 1
                Case ModConversionEventTypes.ConversionEventType.ProjectExceedsTrialLimits
                    m_NbrExceedingTrial += 1
                    lblProjectsExceedingTrialLimitation.Text = CStr(m_NbrExceedingTrial)
                Case ModConversionEventTypes.ConversionEventType.ConvertingVBCodeToTargetLanguageFinished
                    If m_NbrCompilerProblems > 0 Then
                        m_NbrWithErrors += 1
                        lblProjectsWithErrors.Text = CStr(m_NbrWithErrors)
                    Else
                        m_NbrSuccessful += 1
                        lblProjectsSuccessful.Text = CStr(m_NbrSuccessful)
                    End If
                Case ModConversionEventTypes.ConversionEventType.PctDoneChanged
                    If m_Checking Then
                    Else
                        ' obj1 carries the fraction done, so 0.37 becomes 37.
                        Dim pctDone As Integer = CInt(CDbl(obj1) * 100)
                        UpdatePctDone(pctDone)
                    End If
                ' These event types, like any type not listed, cause no change on this form.
                Case ModConversionEventTypes.ConversionEventType.CustomMsg, _
                     ModConversionEventTypes.ConversionEventType.ProjectAborted, _
                     ModConversionEventTypes.ConversionEventType.FunctionBegin, _
                     ModConversionEventTypes.ConversionEventType.FunctionEnd, _
                     ModConversionEventTypes.ConversionEventType.GotoBegin, _
                     ModConversionEventTypes.ConversionEventType.LabelBegin, _
                     ModConversionEventTypes.ConversionEventType.CollectionOperation, _
                     ModConversionEventTypes.ConversionEventType.AddNamespace, _
                     ModConversionEventTypes.ConversionEventType.AddNamespaceFinished, _
                     ModConversionEventTypes.ConversionEventType.AddCodeModelFinished, _
                     ModConversionEventTypes.ConversionEventType.ValidateCodeModelBegin, _
                     ModConversionEventTypes.ConversionEventType.ValidateCodeModelFinished, _
                     ModConversionEventTypes.ConversionEventType.RobotPainterBegin, _
                     ModConversionEventTypes.ConversionEventType.RobotPainterFinish, _
                     ModConversionEventTypes.ConversionEventType.AddIShowFinishCodeBegin, _
                     ModConversionEventTypes.ConversionEventType.AddIShowFinishCodeFinish, _
                     ModConversionEventTypes.ConversionEventType.MakeShortCircuitedVariables, _
                     ModConversionEventTypes.ConversionEventType.ChangingWithToTemp, _
                     ModConversionEventTypes.ConversionEventType.ChangingAmpersandsToTemps
                    Exit Sub
            End Select

        Catch exc As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Trial-limit overruns take priority. The no-errors panel needs at least one successful
    ''' project and none with errors. Every other outcome, including the case where no project was
    ''' converted at all, shows the compiler-errors panel.
    ''' </summary>
    Private Sub ConfigureScreenAfterConversion()
        'This routine turns off the status timer and migrates
        'the user into the correct Converting / Done screen
        Timer1.Enabled = False
        pnlConverting.Visible = False
        pnlCompilerErrors.Visible = False
        pnlNoCompilerErrors.Visible = False
        pnlTrialLimitExceeded.Visible = False
        If m_NbrExceedingTrial > 0 Then
            pnlTrialLimitExceeded.Visible = True
        ElseIf m_NbrSuccessful > 0 AndAlso m_NbrWithErrors = 0 Then
            pnlNoCompilerErrors.Visible = True
        Else
            pnlCompilerErrors.Visible = True
        End If
        ' The close link appears only once conversion has finished.
        llClose.Visible = True

    End Sub

    ''' <summary>
    ''' Keeps the elapsed time moving between conversion events. ConfigureScreenAfterConversion
    ''' disables the timer.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        UpdateElapsedTime()
    End Sub

    Private Sub UpdateElapsedTime()

        sbpTime.Text = ElapsedTime()
        ' Lets pending window messages run during the synchronous conversion loop.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Formats the time as mm:ss with zero padding, for example 65 seconds gives "01:05". Only the
    ''' Minutes and Seconds components are used, so whole hours are not shown.
    ''' </summary>
    Private Function ElapsedTime() As String
        Dim msg As String
        Dim elapsedTimeSpan As System.TimeSpan

        elapsedTimeSpan = Now.Subtract(m_StartTime)
        msg = ""
        If elapsedTimeSpan.Minutes < 10 Then msg &= "0"
        msg &= elapsedTimeSpan.Minutes.ToString() & ":"
        If elapsedTimeSpan.Seconds < 10 Then msg &= "0"
        msg &= elapsedTimeSpan.Seconds.ToString()
        Return msg
    End Function

    ''' <summary>
    ''' Extrapolates linearly from the bar value: remaining = elapsed * (100 - pctDone) / pctDone.
    ''' For example, 25% done after 2 minutes gives 75 * 2 / 25 = 6 minutes. At zero percent the
    ''' label is cleared instead, which also avoids dividing by zero.
    ''' </summary>
    Private Sub UpdateEstimatedTimeLeft()
        'pbStatus.Value contains pct done
        Dim elapsedTimeSpan As System.TimeSpan
        Dim pctDone As Integer = pbStatus.Value
        If pctDone = 0 Then
            lblEstimatedTimeLeft.Text = ""
            lblEstimatedTimeLeft.Refresh()
            Exit Sub
        End If

        Dim estimatedAdditionalTime As System.TimeSpan
        Dim pctLeft As Long = 100 - pctDone
        elapsedTimeSpan = Now.Subtract(m_StartTime)
        Dim ticks As Double = pctLeft * elapsedTimeSpan.Ticks / pctDone
        estimatedAdditionalTime = New System.TimeSpan(CLng(ticks))
        ' Only the Minutes component is shown, so any remaining time under one minute is reported
        ' as "Less than 1 minute".
        If estimatedAdditionalTime.Minutes >= 1 Then
            lblEstimatedTimeLeft.Text = estimatedAdditionalTime.Minutes & " minutes"
        Else
            lblEstimatedTimeLeft.Text = "Less than 1 minute"
        End If
        lblEstimatedTimeLeft.Refresh()
    End Sub

    Private Sub llClose_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles llClose.LinkClicked
        Me.Close()
    End Sub
End Class
