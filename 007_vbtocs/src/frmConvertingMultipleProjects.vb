' Runs a batch conversion of several projects from a progress form, then shows a summary panel. On
' the form's first activation it loops over the project ids. For each one it builds a
' VBProjectFile and runs a problem check, then either counts the project as not converted or
' converts it and adds its line counts to running totals. Events raised by the current project
' feed the status bar, progress bar, time estimate and outcome counters. A timer refreshes the
' elapsed time during the loop, and at the end one of three result panels replaces the progress
' panel.
Imports vbtocsdll
Imports vbtocsdll.ModConversionEventTypes


Public Class frmConvertingMultipleProjects
	Inherits System.Windows.Forms.Form

#Region "Vars"
    ''' <summary>
    ''' Set when the loop starts; both the elapsed time and the estimated time left are measured
    ''' from it.
    ''' </summary>
    Private m_StartTime As Date
    Private m_ProjectIds As ArrayList
    ''' <summary>
    ''' Because this field is WithEvents, assigning a new project through Project hooks its
    ''' ConversionEvent to ConversionEventHandler and unhooks the previous project.
    ''' </summary>
    Private WithEvents m_Project As VBProjectFile
    ''' <summary>
    ''' These outcome counters are shown in labels, and ConfigureScreenAfterConversion reads them to
    ''' choose the result panel.
    ''' </summary>
    Private m_NbrSuccessful As Integer = 0
    Private m_NbrWithErrors As Integer = 0
    Private m_NbrNotConverted As Integer = 0
    Private m_NbrExceedingTrial As Integer = 0
    ''' <summary>
    ''' True only while FindVBCodeProblems runs, so the handler can ignore the progress events it
    ''' raises.
    ''' </summary>
    Private m_Checking As Boolean = False
    ''' <summary>
    ''' One-based index of the project in progress, which UpdatePctDone uses to place that project
    ''' within the whole batch.
    ''' </summary>
    Private m_CurrentProjectNbr As Integer = 0
    ''' <summary>
    ''' Activated fires every time the form regains focus, so this flag makes the conversion loop
    ''' run only once.
    ''' </summary>
    Private m_FirstActivated As Boolean = True
#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The list is kept and read on first activation and in UpdatePctDone, so it must not be
    ''' Nothing.
    ''' </summary>
    Public Sub New(ByVal projectIds As ArrayList)
        Me.New()
        SetLanguageName(Me.lblYourProjectsBeingConverted)
        SetLanguageName(Me.lblTotalTargetLines)
        SetLanguageName(Me.lblTargetLinesInError)
        SetLanguageName(Me.lblCongratulations)
        SetLanguageName(Me.lblConvertingMultiple)
        SetLanguageName(Me.lblCongratulations2)
        SetLanguageName(Me.lblManuallyFixCompilerErrors)

        m_ProjectIds = projectIds

        Initialize()
    End Sub

    Public Sub New(ByVal projectGroupId As Integer)
        ' Resolves the group to its project ids and passes them to the list constructor.
        Me.New(GetProjectIdsInProjectGroup(projectGroupId))
    End Sub

    ''' <summary>
    ''' Stacks the three result panels exactly over the converting panel with the same parent, dock
    ''' and bounds, then hides them. ConfigureScreenAfterConversion can then swap one in by
    ''' visibility alone. Errors are passed to HandleException instead of stopping construction.
    ''' </summary>
    Private Sub Initialize()
        Try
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

            pnlNoCompilerErrors.Visible = False
            pnlCompilerErrors.Visible = False
            pnlTrialLimitExceeded.Visible = False
        Catch exc As Exception
            HandleException(exc)
        End Try

    End Sub

    Private Sub frmConvertingMultipleProjects_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If m_FirstActivated Then
            m_FirstActivated = False
            MouseBusy()
            m_StartTime = Now
            Timer1.Enabled = True
            ' Lets the form paint before the loop ties up the UI thread; the loop calls DoEvents
            ' again after each project.
            Application.DoEvents()

            Dim nbrProjects As Integer = m_ProjectIds.Count
            Dim projectid As Integer
            m_CurrentProjectNbr = 0
            For Each projectid In m_ProjectIds
                m_CurrentProjectNbr += 1
                lblProjectNo.Text = "(" & m_CurrentProjectNbr & " of " & nbrProjects & ")"
                lblProjectNo.Refresh()

                ' Assigning through the property wires up the new project's events before the
                ' check and conversion raise any.
                Project = New VBProjectFile(projectid)

                lblConvertingMsg.Text = "      Converting: " & Project.FileNameWithoutDirectory()
                lblConvertingMsg.Visible = True
                lblConvertingMsg.Refresh()

                m_Checking = True
                Project.FindVBCodeProblems(ProblemType.Conversion_Problem)
                m_Checking = False
                ' A project with critical problems is skipped and counted only as not converted.
                If Project.HasCriticalProblems() Then
                    m_NbrNotConverted += 1
                    lblProjectsWithProblems.Text = CStr(m_NbrNotConverted)
                Else
                    Project.DoConversion()
                    ' The running totals live in the label texts and are parsed back with CInt
                    ' each time, so these labels must start out as numeric text.
                    lblVBLines.Text = CStr(CInt(lblVBLines.Text) + Project.NbrPhysicalLines)
                    lblCsLines.Text = CStr(CInt(lblCsLines.Text) + Project.NbrTargetLines())
                    lblCsLinesInError.Text = CStr(CInt(lblCsLinesInError.Text) + Project.NbrTargetLinesInError(False))
                    ' This guard avoids dividing by zero. Otherwise, 200 target lines with 10 in
                    ' error give (200 - 10) / 200 = 95.00%.
                    If CInt(lblCsLines.Text) = 0 Then
                        lblPctAccurate.Text = "0%"
                    Else
                        lblPctAccurate.Text = FormatPercent((CDbl(lblCsLines.Text) - CDbl(lblCsLinesInError.Text)) / CDbl(lblCsLines.Text), 2)
                    End If
                End If
                Application.DoEvents()
                UpdateElapsedTime()
            Next

            ' UpdatePctDone caps at 99, so the bar is filled here only once every project is
            ' finished.
            pbStatus.Value = pbStatus.Maximum
            UpdateStatus("100% Done")
            lblProjectNo.Text = "Done"
            lblConvertingMsg.Visible = False

            ' The converting panel is shrunk and cleared, and the status panel springs to fill the
            ' freed width.
            sbpConverting.AutoSize = StatusBarPanelAutoSize.None
            sbpConverting.Text = ""
            sbpConverting.Icon = Nothing
            sbpConverting.Width = sbpConverting.MinWidth
            sbpStatus.Width = 200
            sbpStatus.AutoSize = StatusBarPanelAutoSize.Spring

            ConfigureScreenAfterConversion()
            MouseNormal()
        End If
    End Sub

    Private Sub UpdatePctDone(ByVal currentProjectPctDone As Integer)
        Dim pctDone As Integer

        ' m_CurrentProjectNbr already counts the project in progress, so one is taken off to give
        ' completed projects plus a fraction. With 4 projects and the first at 40%, this gives 100
        ' * (0.4 + 0) / 4 = 10.
        pctDone = CInt(100 * (currentProjectPctDone / 100 + m_CurrentProjectNbr - 1) / m_ProjectIds.Count)

        MouseBusy()
        ' Repaints only when the value changes. A value over 100 is held at 99 so that only the
        ' end of the loop shows 100.
        If pctDone <> pbStatus.Value Then
            If pctDone > 100 Then pctDone = 99
            pbStatus.Value = pctDone
            UpdateElapsedTime()
            pbStatus.Refresh()
            UpdateStatus(CStr(pctDone) & "% Done")
        End If

        MouseBusy()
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

    Public Sub ConversionEventHandler(ByVal eventtype As ModConversionEventTypes.ConversionEventType, ByVal obj1 As Object, ByVal obj2 As Object, _
    ByVal msg As String) Handles m_Project.ConversionEvent

        ' The Static value persists across calls and across projects. It is reset only by
        ' CompileStarted. At ConversionDone, a project with any CompilerError
        ' since that reset counts as converted with errors.
        Static errors As Integer
        ' The empty Catch swallows any error from these UI updates, so one failing update does not
        ' stop the conversion.
        Try
            ' Runs on every event, so the estimate refreshes as often as events arrive.
            UpdateEstimatedTimeLeft()
            Select Case eventtype
                Case ConversionEventType.StatusMessage
                    sbpConverting.Text = msg

                Case ConversionEventType.CompileStarted
                    'initialize the # of errors detected in the Convert routine.
                    errors = 0

                Case ConversionEventType.CompilerError
                    errors += 1

                Case ConversionEventType.TrialLimitExceeded
                    m_NbrExceedingTrial += 1
                    lblProjectsExceedingTrialLimitation.Text = CStr(m_NbrExceedingTrial)
                Case ConversionEventType.ConversionDone
                    If errors > 0 Then
                        m_NbrWithErrors += 1
                        lblProjectsWithErrors.Text = CStr(m_NbrWithErrors)
                    Else
                        m_NbrSuccessful += 1
                        lblProjectsSuccessful.Text = CStr(m_NbrSuccessful)
                    End If

                Case ConversionEventType.PctDone
                    ' The problem check raises PctDone events too. m_Checking is set around
                    ' FindVBCodeProblems so that those events do not move the bar.
                    If m_Checking Then Exit Sub

                    ' obj1 is treated as a fraction of the current project, so 0.4 becomes 40
                    ' before it is scaled to the whole batch.
                    Dim pctDone As Integer = CInt(CDbl(obj1) * 100)
                    UpdatePctDone(pctDone)
            End Select
        Catch exc As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Trial-limit projects take priority. The no-errors panel needs at least one success and no
    ''' project with errors. Anything else shows the compiler errors panel, including a run where no
    ''' project was converted at all.
    ''' </summary>
    Private Sub ConfigureScreenAfterConversion()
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
        ' The close link appears only here, after the loop has finished.
        llClose.Visible = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        UpdateElapsedTime()
    End Sub

    Private Sub UpdateElapsedTime()
        sbpTime.Text = ElapsedTime()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Builds minutes:seconds with zero padding, so 3 minutes 7 seconds gives "03:07".
    ''' </summary>
    Private Function ElapsedTime() As String
        Dim ts As TimeSpan = Now.Subtract(m_StartTime)

        ElapsedTime = ""
        ' Whole minutes including hours are used, so a run of 1:05:03 shows as "65:03".
        If ts.TotalMinutes < 10 Then
            ElapsedTime &= "0"
        End If
        ElapsedTime &= CStr(Int(ts.TotalMinutes)) & ":"
        If ts.Seconds < 10 Then
            ElapsedTime &= "0"
        End If
        ElapsedTime &= ts.Seconds.ToString
    End Function

    Private Sub UpdateEstimatedTimeLeft()
        Dim pctDone As Integer = pbStatus.Value
        ' No progress yet means there is nothing to extrapolate from, and this also avoids
        ' dividing by zero below.
        If pctDone = 0 Then
            lblEstimatedTimeLeft.Text = ""
            lblEstimatedTimeLeft.Refresh()
            Exit Sub
        End If

        ' Linear extrapolation: the time left equals the elapsed time times (100 - p) / p. At 25%
        ' after 2 minutes this gives 75 * 2 / 25 = 6 minutes.
        Dim ticks As Double = (100 - pctDone) * Now.Subtract(m_StartTime).Ticks / pctDone
        Dim tsleft As New System.TimeSpan(CLng(ticks))
        ' TimeSpan.TotalMinutes includes hours. Any whole minute or more is shown as a count.
        If tsleft.TotalMinutes >= 1 Then
            ' Int truncates the value, so 6.9 minutes shows as "6 minutes".
            lblEstimatedTimeLeft.Text = CStr(Int(tsleft.TotalMinutes)) & " minutes"
        Else
            lblEstimatedTimeLeft.Text = "Less than 1 minute"
        End If
        lblEstimatedTimeLeft.Refresh()
    End Sub

    Private Sub llClose_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llClose.LinkClicked
        Me.Close()
    End Sub
End Class
