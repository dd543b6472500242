' Runs the conversion of one project and shows its progress and results. On the first activation
' the form records the start time, starts the timer and calls DoConversion. The project's
' ConversionEvent then drives the progress bar, the estimated time left, the note and
' compiler-error counters and the status bar. When ConversionDone or TrialLimitExceeded arrives,
' the converting panel is hidden and one of three result panels, all laid over the same spot, is
' shown. Build it through the constructor that takes a project, so the panels are placed and
' m_Project is set before the Activated event reads it.
Option Strict On
Option Explicit On 

Public Class frmConverting
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that ConversionEventHandler is attached through its Handles clause,
    ''' including when a new project is assigned through the Project property.
    ''' </summary>
    Private WithEvents m_Project As vbtocsdll.VBProjectFile
	Private m_StartTime As Date
	Private m_ConversionNotes As Integer = 0
	''' <summary>
	''' Counts CompilerError events since the last CompileStarted. ConfigureScreenAfterConversion
	''' uses it to choose between the error and no-error panels.
	''' </summary>
	Private m_CompilerErrors As Integer = 0

	''' <summary>
	''' Activated fires each time the form regains focus, so this flag makes sure the conversion
	''' starts only on the first activation.
	''' </summary>
	Private m_FirstActivated As Boolean = True

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

	Public Sub New(ByVal project As vbtocsdll.VBProjectFile)
		' Chains to the designer constructor so that every control exists before the code below
		' touches it.
		Me.New()

		m_Project = project

		' Init labels
        SetLanguageName(lblConvertingProject)
        SetLanguageName(lblTotalTargetLines)
        SetLanguageName(lblTargetLinesInError)
        SetLanguageName(lblYourProjectBeingConverted)
        SetLanguageName(lblCongratulations)
        SetLanguageName(lblCongratulations2)
        SetLanguageName(lblTargetCompilerErrors)

		' Set up panels for conversion error results
		pnlCompilerErrors.Parent = pnlConverting.Parent
		' Each result panel copies its parent, dock and bounds from pnlConverting, so switching
		' between views only changes Visible.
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

        ' Only pnlConverting is visible while the conversion runs.
        pnlNoCompilerErrors.Visible = False
		pnlCompilerErrors.Visible = False
		pnlTrialLimitExceeded.Visible = False
	End Sub

	Public Property Project() As vbtocsdll.VBProjectFile
		Get
			Return m_Project
		End Get
		Set(ByVal Value As vbtocsdll.VBProjectFile)
			m_Project = Value
		End Set
	End Property

	Private Sub UpdateStatus(ByVal msg As String)
		sbpStatus.Text = msg
	End Sub

	''' <summary>
	''' Formats the time since m_StartTime as minutes:seconds, using floored total minutes. For
	''' example, 9 minutes 5.7 seconds gives "09:05" and 75 seconds gives "01:15". Past 99 minutes
	''' the minutes part just grows to more digits.
	''' </summary>
	Private Function ElapsedTime() As String
		' Calculate elapsed time from start

		Dim ts As TimeSpan
		Dim elapsed_time As String

		ts = Now.Subtract(m_StartTime)
		elapsed_time = ""

		If ts.TotalMinutes < 10 Then elapsed_time &= "0"
		elapsed_time &= CInt(Math.Floor(ts.TotalMinutes)).ToString & ":"

		If ts.Seconds < 10 Then elapsed_time &= "0"
		elapsed_time &= ts.Seconds.ToString()

		Return elapsed_time
	End Function


	Private Sub UpdateElapsedTime()
		' Update elapsed time on the status bar
		sbpTime.Text = ElapsedTime()
		' Lets pending window messages run, so the form can repaint and the timer can tick while
		' the conversion is in progress.
		Application.DoEvents()
	End Sub

	Private Sub UpdateEstimatedTimeLeft()
		Dim tsElapsed As TimeSpan
		Dim nTickCount As Long
		Dim ts As TimeSpan
		Dim dblTikesToCompleteAll As Double
		Dim nPercentDone As Integer

		' The progress bar holds the last rounded percentage set by the PctDone event.
		nPercentDone = pbStatus.Value
		' At 0% no rate can be worked out, and the division below would divide by zero.
		If nPercentDone = 0 Then
			lblEstimatedTimeLeft.Text = ""
			lblEstimatedTimeLeft.Refresh()
			Exit Sub
		End If

		' Calculate estimated time left until completion
		tsElapsed = Now.Subtract(m_StartTime)
		nTickCount = tsElapsed.Ticks
		' nTickCount ticks elapsed = nPercentDone% done 
		' X is 100% done
		dblTikesToCompleteAll = ((100 - nPercentDone) * nTickCount) / nPercentDone
		ts = New TimeSpan(CType(dblTikesToCompleteAll, Long))
		' Shows floored whole minutes, so 1.9 minutes reads "1 minutes".
		If ts.TotalMinutes >= 1 Then
			lblEstimatedTimeLeft.Text = CInt(Math.Floor(ts.TotalMinutes)) & " minutes"
		Else
			lblEstimatedTimeLeft.Text = "Less than 1 minute"
		End If
		lblEstimatedTimeLeft.Refresh()
	End Sub

	Public Sub ConversionEventHandler(ByVal eventtype As vbtocsdll.ModConversionEventTypes.ConversionEventType, _
	  ByVal obj1 As Object, ByVal obj2 As Object, ByVal msg As String) Handles m_Project.ConversionEvent

		' The empty Catch ignores every exception thrown while updating the screen for an event,
		' so none of them reach the code that raised the event.
		Try

			' Update estimated time left after every conversion
			UpdateEstimatedTimeLeft()

			Select Case eventtype
                Case vbtocsdll.ModConversionEventTypes.ConversionEventType.StatusMessage
					sbpConverting.Text = msg
                Case vbtocsdll.ModConversionEventTypes.ConversionEventType.CompileStarted
					' Reset so the errors counted by CompilerError cover only this compile run.
					m_CompilerErrors = 0
                Case vbtocsdll.ModConversionEventTypes.ConversionEventType.CompileEnded
					lblCsLines.Text = CType(Project.NbrTargetLines(), String)
                Case vbtocsdll.ModConversionEventTypes.ConversionEventType.CompilerError
					m_CompilerErrors = m_CompilerErrors + 1
                Case vbtocsdll.ModConversionEventTypes.ConversionEventType.TrialLimitExceeded
					' ConfigureScreenAfterConversion shows one of the compiler-error panels, so
					' the next three lines hide both and show only the trial-limit panel.
					ConfigureScreenAfterConversion()
					pnlCompilerErrors.Visible = False
					pnlNoCompilerErrors.Visible = False
					pnlTrialLimitExceeded.Visible = True
					UpdateStatus("Trial Limit Exceeded")
                    vbtocs.MouseNormal()
                Case vbtocsdll.ModConversionEventTypes.ConversionEventType.ConversionNote
                    m_ConversionNotes = m_ConversionNotes + 1
                    lblConversionNotes.Text = CType(m_ConversionNotes, String)
                Case vbtocsdll.ModConversionEventTypes.ConversionEventType.ConversionDone
                    lblCompilerErrors.Text = CType(m_CompilerErrors, String)
                    lblConversionNotes.Text = CType(Me.m_ConversionNotes, String)

                    lblVBLines.Text = CType(Project.NbrPhysicalLines(), String)
                    lblCsLines.Text = CType(Project.NbrTargetLines(), String)
                    lblCsLinesInError.Text = CType(Project.NbrTargetLinesInError(False), String)
                    lblPctAccurate.Text = FormatPercent(Project.PctAccurate(), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)

                    ' PctDone is capped at 99, so the bar reaches 100 only here.
                    pbStatus.Value = 100
                    ' Shrinks the converting panel to its minimum width and lets the status panel
                    ' spring to fill the rest of the status bar.
                    sbpConverting.AutoSize = StatusBarPanelAutoSize.None
                    sbpConverting.Text = ""
                    sbpConverting.Icon = Nothing
                    sbpConverting.Width = sbpConverting.MinWidth
                    sbpStatus.Width = 200
                    sbpStatus.AutoSize = StatusBarPanelAutoSize.Spring
                    ConfigureScreenAfterConversion()
                    UpdateStatus("Conversion Done")

                    ' With this setting, ViewResults closes the form as soon as the conversion is
                    ' done.
                    If vbtocsdll.ApplicationSettings.AfterConvertingAction = vbtocsdll.AfterConvertingActionType.Proceed_to_Conversion_Results Then
                        ViewResults()
                    End If


                ' This event reports percent done
                Case vbtocsdll.ModConversionEventTypes.ConversionEventType.PctDone

                    ' obj1 is the fraction of the conversion done
                    Dim pctDone As Integer
                    ' For example, a fraction of 0.456 rounds to 46.
                    pctDone = CType(Math.Round(CType(obj1, Double) * 100), Integer)
                    If pctDone > 99 Then pctDone = 99
                    ' Repeated events that round to the same percentage are skipped, so the screen
                    ' updates at most once per percentage point.
                    If pbStatus.Value = pctDone Then
                        ' no need to update
                    Else
                        ' Update every 1%
                        pbStatus.Value = pctDone
                        UpdateElapsedTime()
                        pbStatus.Refresh()
                        UpdateStatus(CType(pctDone, String) & "% Done")
                    End If

            End Select

        Catch exc As Exception

        End Try


	End Sub

	Private Sub ConfigureScreenAfterConversion()
		' Enable/disable screen items etc after converting project
		Timer1.Enabled = False
		pnlConverting.Visible = False
		btnViewResults.Visible = True

		' If no compile has run, the count is still 0, so the no-error panel is shown.
		If m_CompilerErrors = 0 Then
			' No compiler errors
			pnlNoCompilerErrors.Visible = True
		Else
			' Compiler errors exist
			pnlCompilerErrors.Visible = True
		End If


	End Sub

	Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
		UpdateElapsedTime()
    End Sub

    Private Sub frmConverting_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If m_FirstActivated Then
            m_FirstActivated = False
            vbtocs.MouseBusy()
            m_StartTime = Now
            Timer1.Enabled = True
            ' Shows the source line count before the conversion starts. ConversionDone sets it
            ' again from the project.
            lblVBLines.Text = CType(Project.NbrPhysicalLines(), String)
            ' Events raised during the conversion are handled by ConversionEventHandler. The busy
            ' cursor is restored once this call returns.
            Project.DoConversion()
            vbtocs.MouseNormal()
        End If
    End Sub

    Private Sub btnViewResults_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnViewResults.Click
        ' Open form to view results after successful conversion
        ViewResults()
    End Sub

    ''' <summary>
    ''' Closes this form, and any exception from closing is passed to HandleException.
    ''' </summary>
    Private Sub ViewResults()
        Try
            Me.Close()
        Catch exc As Exception
            vbtocsdll.ModMain.HandleException(exc)
        End Try
    End Sub

End Class
