' Estimates overall progress of a multi-step conversion and the time left. Each task has a weight
' in seconds, loaded from a text file with one number per line, and progress is the weighted
' average of the tasks' completed fractions. Callers run StartFirstTask, then StartNextTask,
' SetCurrentTaskPctDone and EndTask for each step. Every progress change raises a PctDone
' conversion event on the project. SaveNewTaskWeights writes the measured durations back, so the
' next run's weights follow the real timings.
Imports System.IO


Public NotInheritable Class ProjectPctDoneComputer
    Inherits VBConverterObject

    'the weight (in seconds) that each task holds
    Private m_TaskWeights As ArrayList


    'the percentage (between 0 and 1) that the task is done.
    Private m_TaskPctDone As ArrayList

    Private m_CurrentTaskStartTime As DateTime


    ''' <summary>
    ''' Holds the measured seconds per task, index-aligned with the weight and progress lists;
    ''' entries stay 0 until EndTask records a duration.
    ''' </summary>
    Private m_NewTaskWeights As ArrayList

    ''' <summary>
    ''' Starts at -1, so StartNextTask on a fresh object moves to task 0.
    ''' </summary>
    Private m_CurrentTaskNbr As Integer = -1
    ''' <summary>
    ''' Set only when task 0 starts. ElapsedTime and RemainingTime measure from it, so
    ''' StartFirstTask or StartTask(0) must come first.
    ''' </summary>
    Private m_StartTime As DateTime
    Private m_Project As VBProjectFile
    Private m_FileName As String

    Private Const DEFAULT_FILE_NAME As String = "prjweights.txt"

    Public Sub New(ByVal project As VBProjectFile, Optional ByVal fileName As String = DEFAULT_FILE_NAME)
        MyBase.New()
        Me.FileName = fileName
        Me.Project = project
        LoadTaskWeights()
    End Sub

    Private Property FileName() As String
        Get
            Return Me.m_FileName
        End Get

        Set(ByVal Value As String)
            Me.m_FileName = Value
        End Set
    End Property

    Private Property StartTime() As DateTime
        Get
            Return Me.m_StartTime
        End Get

        Set(ByVal Value As DateTime)
            Me.m_StartTime = Value
        End Set
    End Property

    Public Property CurrentTaskNbr() As Integer
        Get
            Return Me.m_CurrentTaskNbr
        End Get

        Set(ByVal Value As Integer)
            Me.m_CurrentTaskNbr = Value
            ' Appends one entry to each of the three lists. That keeps them aligned as long as
            ' task numbers grow by one at a time, as StartNextTask does.
            If Value > Me.TaskWeights.Count - 1 Then
                Me.TaskWeights.Add(10) 'we don't know how long this task takes, so use 10 seconds.
                Me.TaskPctDone.Add(0)
                Me.NewTaskWeights.Add(0)
            End If
        End Set
    End Property

    Private Property CurrentTaskStartTime() As DateTime
        Get
            Return Me.m_CurrentTaskStartTime
        End Get

        Set(ByVal Value As DateTime)
            Me.m_CurrentTaskStartTime = Value
        End Set
    End Property
    Private Property TaskPctDone() As ArrayList
        Get
            Return Me.m_TaskPctDone
        End Get

        Set(ByVal Value As ArrayList)
            Me.m_TaskPctDone = Value
        End Set
    End Property

    Private Property TaskWeights() As ArrayList
        Get
            Return Me.m_TaskWeights
        End Get

        Set(ByVal Value As ArrayList)
            Me.m_TaskWeights = Value
        End Set
    End Property

    Private Property NewTaskWeights() As ArrayList
        Get
            Return Me.m_NewTaskWeights
        End Get

        Set(ByVal Value As ArrayList)
            Me.m_NewTaskWeights = Value
        End Set
    End Property

    Public Property Project() As VBProjectFile
        Get
            Return Me.m_Project
        End Get

        Set(ByVal Value As VBProjectFile)
            Me.m_Project = Value
        End Set
    End Property

    Private Sub LoadTaskWeights()
        Me.TaskWeights = New ArrayList
        Me.TaskPctDone = New ArrayList
        Me.NewTaskWeights = New ArrayList
        Dim reader As StreamReader
        Try
            reader = New StreamReader(ModCSharp.ApplicationStartupPath & Me.FileName)
        Catch ex As Exception
            ' If the file cannot be opened, a default of 21 lines of 20 seconds each is written
            ' and the open is retried. If that also fails, the lists stay empty and tasks get the
            ' 10-second default as CurrentTaskNbr adds them.
            Try
                Dim writer As New StreamWriter(ModCSharp.ApplicationStartupPath & Me.FileName)
                Dim q As Integer
                For q = 0 To 20
                    writer.WriteLine("20")
                Next
                writer.Close()

                'Try again
                reader = New StreamReader(ModCSharp.ApplicationStartupPath & Me.FileName)
            Catch ex2 As Exception
                'It didn't get created, so just return.
                Exit Sub
            End Try
        End Try
        Dim allTxt As String = reader.ReadToEnd
        reader.Close()
        ' Text that is not numeric, such as the empty piece after a trailing newline, is skipped,
        ' so each list entry matches one numeric line.
        Dim lines() As String = Split(allTxt, Environment.NewLine)
        Dim s As String
        For Each s In lines
            If IsNumeric(s) Then
                Me.TaskWeights.Add(CDbl(s))
                Me.TaskPctDone.Add(0.0)
                Me.NewTaskWeights.Add(0)
            End If
        Next
    End Sub

    Public Sub StartTask(ByVal taskNbr As Integer)
        ' Task 0 also resets the overall start time used by ElapsedTime and RemainingTime.
        If taskNbr = 0 Then Me.StartTime = Now()
        ' The task number is set before indexing, so the setter can first grow the lists.
        ' Restarting a task clears its progress to 0.
        Me.CurrentTaskNbr = taskNbr
        Me.TaskPctDone(Me.CurrentTaskNbr) = 0.0
        Me.CurrentTaskStartTime = Now()
        Me.RaisePctDoneEvent()
    End Sub

    Public Function ElapsedTime() As TimeSpan
        Dim elapsedTicks As Long = Now.Ticks - Me.StartTime.Ticks
        ElapsedTime = New TimeSpan(elapsedTicks)
    End Function


    Public Function RemainingTime() As TimeSpan
        Dim pctDone As Double = Me.ComputePctDone()
        Dim remainingTicks As Long
        ' Extrapolates from progress so far: with 30 seconds elapsed and 0.25 done, the remainder
        ' is 30 × 0.75 / 0.25 = 90 seconds. When nothing is done yet, Nothing is returned, which
        ' for a TimeSpan is zero.
        If pctDone = 0 Then Return Nothing
        remainingTicks = CLng((Now.Ticks - Me.StartTime.Ticks) * (1.0 - pctDone) / pctDone)
        Return New TimeSpan(remainingTicks)
    End Function

    Public Sub StartNextTask()
        Me.StartTask(Me.CurrentTaskNbr + 1)
    End Sub

    Public Sub StartFirstTask()
        Me.StartTask(0)
    End Sub

    Public Sub EndTask()
        ' The measured duration is stored in seconds and becomes this task's weight when
        ' SaveNewTaskWeights runs.
        Me.NewTaskWeights(Me.CurrentTaskNbr) = (Now() - Me.CurrentTaskStartTime).TotalSeconds
        ' Marks the task fully done, so its whole weight counts in ComputePctDone.
        Me.TaskPctDone(Me.CurrentTaskNbr) = 1.0
        Me.RaisePctDoneEvent()
    End Sub

    Private Sub RaisePctDoneEvent()
        If Me.Project Is Nothing Then Exit Sub
        ' The fraction is shown times 100, so 0.6 becomes the message "60 % Done".
        Me.Project.RaiseConversionEvent(ConversionEventType.PctDone, Me.ComputePctDone(), Nothing, Me.ComputePctDone() * 100.0 & " % Done")
    End Sub

    Public Sub SetCurrentTaskPctDone(ByVal pctDone As Double)
        Me.TaskPctDone(Me.CurrentTaskNbr) = pctDone
        Me.RaisePctDoneEvent()
    End Sub
    Public Sub SetCurrentTaskPctDone(ByVal current As Integer, ByVal total As Integer)
        ' VB's / operator on two Integers returns a Double, so 3 of 4 gives 0.75 rather than 0.
        Me.TaskPctDone(Me.CurrentTaskNbr) = current / total
        Me.RaisePctDoneEvent()
    End Sub

    Private Function ComputePctDone() As Double
        Dim i As Integer
        Dim pct As Double
        Dim numer As Double = 0.0, denom As Double = 0.0
        For i = 0 To Me.TaskWeights.Count - 1
            pct = Me.TaskPctDone(i)
            ' Values outside 0 to 1 are clamped. For example, weights 20, 20 and 10 with progress
            ' 1, 0.5 and 0 give (20 + 10) / 50 = 0.6.
            If pct < 0 Then
                pct = 0
            ElseIf pct > 1 Then
                pct = 1
            End If
            numer += Me.TaskWeights(i) * pct
            denom += Me.TaskWeights(i)
        Next
        Return numer / denom
    End Function


    'Update the weights file with the actual data so that 
    'percent done is more accurate the next time we convert this file.
    Public Sub SaveNewTaskWeights()
        Try
            Dim writer As New System.IO.StreamWriter(ModCSharp.ApplicationStartupPath & Me.FileName)
            Dim i As Integer
            ' Only tasks up to the current one are written, so the file is rewritten with exactly
            ' that many lines. A task that started but never ended is saved with weight 0.
            For i = 0 To Me.CurrentTaskNbr
                writer.WriteLine(Me.NewTaskWeights(i).ToString)
            Next
            writer.Close()
        Catch
            'if we don't have permission to write the file, just carry on.
        End Try

    End Sub

End Class
