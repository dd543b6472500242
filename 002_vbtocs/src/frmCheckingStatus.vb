''' <summary>
''' Shows the progress of checking one Visual Basic project for conversion problems, then offers or
''' starts the conversion. On first activation it builds a VBProjectFile from the name given to the
''' constructor and calls FindVBCodeProblems. The project's ConversionEvent notifications arrive in
''' CheckCodeEventHandler, which updates the status bar, line count, progress bar and per-severity
''' counts, and tracks the most severe problem seen. On DoneChecking the checking panel is swapped
''' for the results panel, whose message and buttons depend on that severity, and the
''' AfterCheckingForProblemsAction setting decides whether ConvertProject runs at once. While
''' checking runs, a timer refreshes the elapsed time and an estimate of the time left.
''' </summary>
Public Class frmCheckingStatus
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Declared WithEvents, so assigning it through the Project property connects
    ''' CheckCodeEventHandler to this project's ConversionEvent.
    ''' </summary>
    Private WithEvents m_Project As VBProjectFile
    Private m_ProjectFileName As String
    ''' <summary>
    ''' Read at the start of every ConversionEvent; once True, the next event closes the form
    ''' instead of being processed.
    ''' </summary>
    Private m_IsCancelled As Boolean = False
    ''' <summary>
    ''' Set on first activation; it is the base for both the elapsed time and the time-left
    ''' estimate.
    ''' </summary>
    Private m_StartTime As Date
    ''' <summary>
    ''' 999 is a sentinel meaning no problem has been seen yet; DoneChecking tests against it to
    ''' choose between the problems result and the no-problems result.
    ''' </summary>
    Private highestSeverityId As Integer = 999

    ''' <summary>
    ''' Only the file name is stored here; the project is loaded on first activation, once the form
    ''' is on screen.
    ''' </summary>
    Public Sub New(ByVal projectFileName As String)
        Me.New()
        m_ProjectFileName = projectFileName
    End Sub

    Public Property Project() As VBProjectFile
        Get
            Return Me.m_Project
        End Get
        Set(ByVal Value As VBProjectFile)
            Me.m_Project = Value
        End Set
    End Property

    Private Sub frmCheckingStatus_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Sizes the form to end 5 pixels past the right edge of the severity list.
        Me.Width = Me.lvSeverity.Width + Me.lvSeverity.Left + 5
        ' The results panel is laid exactly over the checking panel, so toggling their visibility
        ' swaps one view for the other.
        Me.pnlResults.Location = Me.pnlChecking.Location
        Me.pnlResults.Size = Me.pnlChecking.Size
        Me.pnlChecking.Visible = True
        Me.pnlResults.Visible = False
        Me.pbStatus.Visible = True

    End Sub

    Private Sub IncrementProblemType(ByVal Index As Integer)
        Dim lvi As ListViewItem
        lvi = Me.lvSeverity.Items(Index)
        ' Counts are kept as text in subitem 1 and parsed back with CInt, so each count cell must
        ' always hold a number.
        lvi.SubItems(1).Text = CStr(CInt(lvi.SubItems(1).Text) + 1)
        ' Row 4 is bumped on every call, so with the calls made here (rows 0 to 3) it holds the
        ' total of all severities.
        lvi = Me.lvSeverity.Items(4)
        lvi.SubItems(1).Text = CStr(CInt(lvi.SubItems(1).Text) + 1)
        Me.lvSeverity.Refresh()
    End Sub

    Public Sub CheckCodeEventHandler(ByVal eventtype As ModConversionEventTypes.ConversionEventType, _
                                     ByVal obj1 As Object, _
                                     ByVal obj2 As Object, _
                                     ByVal msg As String) Handles m_Project.ConversionEvent

        Try
            If m_IsCancelled Then
                If Not Me.IsDisposed Then
                    Me.Cursor = Cursors.Arrow
                    Me.Close()
                End If
                Exit Sub
            End If

            Select Case eventtype
                Case ConversionEventType.StartChecking
                    Me.UpdateStatus(msg)
                Case ConversionEventType.CheckingProject
                    Me.UpdateStatus(msg)
                Case ConversionEventType.FileParsed
                    ' For FileParsed, obj1 is the parsed file and obj2 is the number of lines it
                    ' adds to the project total.
                    Dim currentFile As VBFile = obj1
                    Me.UpdateStatus("Reading " + currentFile.FileNameWithoutDirectory)

                    'Update our project line count
                    Dim linesBefore As Integer = CInt(Me.lblLines.Text)
                    Me.lblLines.Text = CInt(linesBefore + CInt(obj2))
                    ' The dialog appears only on the event that crosses the limit: with a limit of
                    ' 1000, going from 990 to 1010 shows it, but a later step from 1010 to 1050
                    ' does not.
                    If ModMain.IsTrialVersion Then
                        If linesBefore <= ModMain.TrialLines AndAlso CInt(Me.lblLines.Text) > ModMain.TrialLines Then
                            'Exceeded trial limit
                            Dim dlg As New frmTrialLimitExceeded
                            dlg.ShowDialog()
                            Me.Close()
                        End If

                    End If
                    Me.lblLines.Refresh()

                Case ConversionEventType.LoadingAssembly
                    Dim assemblyRef As AssemblyReference = obj1
                    Me.UpdateStatus("Checking Assembly " + assemblyRef.Name)

                Case ConversionEventType.ConversionProblem
                    ' Severities map to fixed list rows: Critical 0, High 1, Medium 2, Low 3.
                    Select Case ModDatabase.GetSeverity(obj1)
                        Case ProblemSeverity.Critical
                            'Increment Critical
                            Me.IncrementProblemType(0)
                            Me.lvSeverity.Items(0).BackColor = Color.Salmon
                            ' Critical overwrites the value unconditionally, while the other cases
                            ' only lower it, so these comparisons treat a smaller ProblemSeverity
                            ' value as more severe.
                            Me.highestSeverityId = ProblemSeverity.Critical
                        Case ProblemSeverity.High
                            'Increment High
                            Me.IncrementProblemType(1)
                            If ProblemSeverity.High < Me.highestSeverityId Then Me.highestSeverityId = ProblemSeverity.High
                        Case ProblemSeverity.Low
                            'Increment Low
                            Me.IncrementProblemType(3)
                            If ProblemSeverity.Low < Me.highestSeverityId Then Me.highestSeverityId = ProblemSeverity.Low
                        Case ProblemSeverity.Medium
                            'Increment medium
                            Me.IncrementProblemType(2)
                            If ProblemSeverity.Medium < Me.highestSeverityId Then Me.highestSeverityId = ProblemSeverity.Medium
                    End Select
                    ' Lets the list repaint and pending input be handled between problem events.
                    Application.DoEvents()
                Case ConversionEventType.CheckingAssemblies
                    Me.UpdateStatus("Checking for Problems...")
                Case ConversionEventType.DoneChecking

                    'Set progress bar to 100%
                    Me.pbStatus.Value = Me.pbStatus.Maximum

                    Me.Cursor = Cursors.Arrow

                    'Hide progress bar
                    Me.pbStatus.Visible = False

                    'Finished
                    Me.UpdateStatus("Done.")
                    ' Stopping the timer freezes the elapsed-time display at its final value.
                    Me.Timer1.Enabled = False
                    Application.DoEvents()
                    If Me.highestSeverityId < 999 Then
                        'Problems were found with a certain severity
                        Dim ps As New ProblemSeverityTable(Me.highestSeverityId)

                        Me.lblPicture.ImageIndex = ps.ImageIndex
                        Me.lblMessage.Text = ps.WarningMessage
                        Me.Text = ps.WarningTitle
                        ' A critical result disables manual conversion, and every automatic
                        ' setting below also declines to convert it.
                        If ps.IsCritical Then
                            'can't convert, disable convert
                            Me.btnConvert.Enabled = False
                        End If
                        ' The Critical setting converts for High, Medium or Low results; the High
                        ' setting needs the result to be neither critical nor high; the Medium
                        ' setting converts only when IsLow holds.
                        If ApplicationSettings.AfterCheckingForProblemsAction = AfterCheckingActionType.Convert_if_No_Critical_Severity_Problems_Found Then
                            'Convert automatically only if no critical problems were found
                            If Not ps.IsCritical Then
                                'Convert
                                ConvertProject()

                            End If
                        ElseIf ApplicationSettings.AfterCheckingForProblemsAction = AfterCheckingActionType.Convert_if_No_High_Severity_Problems_or_Greater_Found Then
                            'Convert automatically only if no high or critical problems were found
                            If Not ps.IsCritical Then
                                'Convert
                                If Not ps.IsHigh Then
                                    ConvertProject()
                                End If

                            End If

                        ElseIf ApplicationSettings.AfterCheckingForProblemsAction = AfterCheckingActionType.Convert_if_No_Medium_Severity_Problems_or_Greater_Found Then
                            'Convert automatically only if only low problems were found
                            If ps.IsLow Then
                                ConvertProject()

                            End If

                        End If
                    Else
                        'no problems were found
                        Me.lblPicture.ImageIndex = 6
                        Me.lblMessage.Text = "No potential conversion problems found."
                        Me.btnConvert.Text = "      Convert"
                        Me.btnViewProblems.Enabled = False
                        'Check the "do" setting
                        If ApplicationSettings.AfterCheckingForProblemsAction <> AfterCheckingActionType.Pause_to_Review_Potential_Problems Then
                            ' With no problems found, every setting except Pause_to_Review_Potential_Problems converts at
                            ' once.
                            ConvertProject()
                        End If

                    End If

                    ' The panel swap runs in both branches, after any automatic conversion call
                    ' has returned; the list is then stretched to the panel height.
                    Me.pnlChecking.Visible = False
                    Me.pnlResults.Visible = True
                    Me.lvSeverity.Height = Me.pnlChecking.Height

                Case ConversionEventType.PctDone
                    ' obj1 is a fraction of the work done, scaled to the bar's 0 to 100 range; for
                    ' example 0.42 becomes 42.
                    Me.pbStatus.Value = CInt(CDbl(obj1) * 100.0#)
                    Me.pbStatus.Refresh()
            End Select
        Catch ex As Exception
            ' Any failure while handling an event is reported in a message box and not rethrown,
            ' so the handler returns normally to the code that raised the event.
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub frmCheckingStatus_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Activated fires each time the form regains focus; the flag makes sure the check starts
        ' only once.
        If m_FirstActivated Then
            'The first time the form is shown
            m_StartTime = Now()
            Me.UpdateStatus("Reading Project...")
            m_FirstActivated = False
            Me.Timer1.Enabled = True

            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            ' Assigning through the property hooks the WithEvents handler, so it must come before
            ' FindVBCodeProblems or its events would go unhandled.
            Me.Project = New VBProjectFile(Me.m_ProjectFileName)
            Me.Project.FindVBCodeProblems(ModMain.ProblemType.Conversion_Problem)
        End If
    End Sub

    Private Sub UpdateStatus(ByVal msg As String)

        Me.sbpStatus.Text = msg
        ' Every status change also refreshes the elapsed-time pane.
        UpdateElapsedTime()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Me.UpdateStatus("Cancelling...")
        m_IsCancelled = True
    End Sub

    Private Sub UpdateEstimatedTimeLeft()
        ' Avoids dividing by zero before any progress has been reported.
        If Me.pbStatus.Value = 0 Then
            'Unknown
            Me.lblEstimatedTimeLeft.Text = "Unknown"
            Exit Sub
        End If

        ' Time left is elapsed ticks scaled by remaining over done percentage; for example, at 25%
        ' after 60 seconds, 75 × 60 / 25 gives 180 seconds, shown as 3 minutes.
        Dim t As Object = ((100 - Me.pbStatus.Value) * (Now().Ticks - m_StartTime.Ticks)) / Me.pbStatus.Value
        Dim difference As TimeSpan = New TimeSpan(CLng(t))

        If difference.TotalMinutes < 1 Then
            Me.lblEstimatedTimeLeft.Text = "Less than 1 minute"
        Else
            ' Int truncates, so 3.9 minutes shows as 3 minutes.
            Me.lblEstimatedTimeLeft.Text = Int(difference.TotalMinutes) & " minutes"
        End If
        Me.lblEstimatedTimeLeft.Refresh()

    End Sub

    Private Function ElapsedTime() As String
        ' Measured from m_StartTime, which is set on first activation.
        Dim difference As TimeSpan = New TimeSpan(Now().Ticks - m_StartTime.Ticks)
        Dim s As String = ""

        ' Whole minutes, hours included, and seconds are shown, so 65 minutes 3 seconds reads as 65:03.
        If difference.TotalMinutes < 10 Then
            s = s & "0"
        End If

        s = s & Int(difference.TotalMinutes).ToString & ":"

        ' Seconds is the 0 to 59 component, padded to two digits so that 5 seconds reads as 05.
        If difference.Seconds < 10 Then
            s = s & "0"
        End If
        s = s & difference.Seconds.ToString

        Return s
    End Function

    Private Sub UpdateElapsedTime()
        Me.sbpTime.Text = ElapsedTime()
        ' Lets the new text paint even when called from inside long-running event handling.
        Application.DoEvents()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        UpdateElapsedTime()
        UpdateEstimatedTimeLeft()
    End Sub

    Private Sub btnViewProblems_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewProblems.Click
        ' The results form gets the project before this form closes and opens on the Problems
        ' view.
        Dim resultsForm As New frmProjectResults(Me.Project, InitialView.Problems)
        Me.Close()
        resultsForm.Show()

    End Sub

    Private Sub btnConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConvert.Click

        ConvertProject()

    End Sub

    Private Sub ConvertProject()
        'Convert
        Me.Close()
        Dim convertingForm As New frmConverting(Me.Project)
        convertingForm.ShowDialog()

        ' After conversion, the results open on the Files view rather than the Problems view.
        Dim resultsForm As New frmProjectResults(Me.Project, InitialView.Files)

        resultsForm.Show()

    End Sub

    ''' <summary>
    ''' True until the first Activated event; it guards the one-time start of checking.
    ''' </summary>
    Private m_FirstActivated As Boolean = True

End Class
