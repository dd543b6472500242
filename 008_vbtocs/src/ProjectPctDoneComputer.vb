' Estimates overall progress for a run made of numbered tasks, each with a relative weight read
' from a text file beside the application. Callers start tasks in order with StartFirstTask and
' StartNextTask, report progress inside the current task with SetCurrentTaskPctDone, and close it
' with EndTask. Each of these recomputes the weighted fraction and raises a PctDone event on the
' project. EndTask also records how many ticks the task really took, and SaveNewTaskWeights writes
' those durations out as the weights for the next run.
Option Explicit On 
Option Strict On
Imports System.IO
Public NotInheritable Class ProjectPctDoneComputer
    Inherits VBConverterObject

    Private m_TaskWeights As ArrayList
    Private m_TaskPctDone As ArrayList
    Private m_CurrentTaskStartTime As DateTime
    Private m_NewTaskWeights As ArrayList
    ''' <summary>
    ''' -1 means no task has started yet; StartFirstTask moves it to 0.
    ''' </summary>
    Private m_CurrentTaskNbr As Integer = -1
    Private m_StartTime As DateTime
    Private m_Project as VBProjectFile


    Private Const DEFAULT_FILE_NAME As String = "prjweights.txt"
    Private m_FileName As String

    Public Sub New(project as VBProjectFile, Optional ByVal fileName as String = DEFAULT_FILE_NAME)
        Me.FileName = fileName
        Me.Project  = project
        LoadTaskWeights()
    End Sub

    Private Property FileName() as String
      Get
        Return m_FileName 
      End Get
      Set(ByVal Value As String)
        m_FileName = Value 
      End Set
    End Property 

    Private Property StartTime() As DateTime
        Get
            Return m_StartTime
        End Get
        Set(ByVal Value As DateTime)
            m_StartTime = Value
        End Set
    End Property

    Public Property CurrentTaskNbr() As Integer
        Get
            Return m_CurrentTaskNbr
        End Get
        Set(ByVal Value As Integer)
            m_CurrentTaskNbr = Value
            ' Past the end of the loaded weights, one slot is appended to all three lists, with a
            ' default weight of 10, which keeps the lists the same length; only one slot is added
            ' per call.
            If Value > TaskWeights.Count - 1 Then
                TaskWeights.Add(10)
                TaskPctDone.Add(0)
                NewTaskWeights.Add(0)
            End If
        End Set
    End Property

    Private Property CurrentTaskStartTime() As DateTime
        Get
            Return m_CurrentTaskStartTime
        End Get
        Set(ByVal Value As DateTime)
            m_CurrentTaskStartTime = Value
        End Set
    End Property

    Private Property TaskPctDone() As ArrayList
        Get
            Return m_TaskPctDone
        End Get
        Set(ByVal Value As ArrayList)
            m_TaskPctDone = Value
        End Set
    End Property

    Private Property TaskWeights() As ArrayList
        Get
            Return m_TaskWeights
        End Get
        Set(ByVal Value As ArrayList)
            m_TaskWeights = Value
        End Set
    End Property

    Private Property NewTaskWeights() As ArrayList
        Get
            Return m_NewTaskWeights
        End Get
        Set(ByVal Value As ArrayList)
            m_NewTaskWeights = Value
        End Set
    End Property

    Public Property Project() as VBProjectFile
      Get
        Return m_Project 
      End Get
      Set(ByVal Value As VBProjectFile)
        m_Project = Value 
      End Set
    End Property 

    Private Sub LoadTaskWeights()
        TaskWeights = New ArrayList()
        TaskPctDone = New ArrayList()
        NewTaskWeights = New ArrayList()

        Dim reader As StreamReader
        
        Try
            ' The weights file sits in the application startup folder; if it cannot be opened, a
            ' default file with 21 lines of "20" (equal weights) is written and then opened.
            reader = new StreamReader(ApplicationStartupPath() & FileName)

        Catch ex As Exception
            Try
                Dim writer As New StreamWriter(ApplicationStartupPath() & FileName)
                For i As Integer = 0 To 20
                    writer.WriteLine("20")
                Next

                writer.Close()
                reader = new StreamReader(ApplicationStartupPath() & FileName)

            Catch ex2 As Exception
                ' If even the default file cannot be written, the lists stay empty and each task
                ' gets the default weight when it starts.
                Return
            End Try
        End Try

    
        Dim appDoc As String = reader.ReadToEnd()
        reader.Close()

        Dim lines() As String = Split(appDoc, vbCrLf)

        Dim line as String
        For Each line in lines
          appDoc = line
            ' Lines that are not numbers, such as the empty piece after the last line break, are
            ' skipped.
            If IsNumeric(appDoc) Then
                TaskWeights.Add(CDbl(appDoc))
                TaskPctDone.Add(0.0)
                NewTaskWeights.Add(0)
            End If
        Next
    End Sub

    Public Sub StartTask(ByVal taskNbr As Integer)
        If taskNbr = 0 Then
            ' Only task 0 resets the overall start time that ElapsedTime and RemainingTime measure
            ' from.
            StartTime = Now()
        End If

        CurrentTaskNbr = taskNbr
        TaskPctDone(CurrentTaskNbr) = 0.0
        CurrentTaskStartTime = Now()
        RaisePctDoneEvent()
    End Sub


    Public Function ElapsedTime() As TimeSpan
        Return New TimeSpan(Now.Ticks - StartTime.Ticks)
    End Function

    Public Function RemainingTime() As TimeSpan
        Dim pctDone As Double = ComputePctDone()
        If pctDone = 0 Then Return New TimeSpan()
        ' Extrapolates from the elapsed time: 120 s elapsed at 0.4 done gives 120 × 0.6 / 0.4 =
        ' 180 s left; the zero check above prevents dividing by zero.
        Dim remainingTicks As Long = CLng(((Now.Ticks - StartTime.Ticks) * (1.0 - pctDone)) / pctDone)
        Return New TimeSpan(remainingTicks)
    End Function

    Public Sub StartNextTask()
        StartTask(CurrentTaskNbr + 1)
    End Sub

    Public Sub StartFirstTask()
        StartTask(0)
    End Sub

    Public Sub EndTask()
        ' Stores the real duration in ticks; ComputePctDone depends only on the ratios between
        ' weights, so ticks work as weights on the next run.
        NewTaskWeights(CurrentTaskNbr) = Now.Ticks - CurrentTaskStartTime.Ticks
        TaskPctDone(CurrentTaskNbr) = 1.0
        RaisePctDoneEvent()
    End Sub

    Private Sub RaisePctDoneEvent()
        If Project Is Nothing Then Return
        Project.RaiseConversionEvent(ConversionEventType.PctDone, ComputePctDone(), Nothing,  CStr(ComputePctDone() * 100.0) & " % Done")

    End Sub

    Public Sub SetCurrentTaskPctDone(ByVal pctDone As Double)
        TaskPctDone(CurrentTaskNbr) = pctDone
        RaisePctDoneEvent()
    End Sub

    Public Sub SetCurrentTaskPctDone(ByVal current As Integer, ByVal total As Integer)
        ' This is floating-point division, so a total of 0 does not throw: 5 of 0 gives infinity,
        ' which ComputePctDone clamps to 1.
        TaskPctDone(CurrentTaskNbr) = CDbl(current) / CDbl(total)
        RaisePctDoneEvent()
    End Sub

    Private Function ComputePctDone() As Double
        Dim t As Double = 0.0
        Dim w As Double = 0.0
        For i As Integer = 0 To TaskWeights.Count - 1
            Dim d As Double = CDbl(TaskPctDone(i))
            If d < 0.0 Then
                d = 0.0
            ElseIf d > 1.0 Then
                d = 1.0
            End If

            ' Weighted mean of clamped fractions: weights 20, 20, 10 with fractions 1, 0.5, 0 give
            ' (20 + 10) / 50 = 0.6. With no weights this is 0 / 0, which is NaN in Double
            ' arithmetic rather than an error.
            t += CDbl(TaskWeights(i)) * d
            w += CDbl(TaskWeights(i))
        Next
        Return t / w
    End Function

    Public Sub SaveNewTaskWeights()
        Try
            Dim writer As New StreamWriter(ApplicationStartupPath() & FileName)
            ' Writes one line per task up to the current one, dropping any later tasks; a task
            ' that was started but never ended writes 0. Any write error is ignored.
            For i As Integer = 0 To CurrentTaskNbr
                writer.WriteLine(NewTaskWeights(i).ToString())
            Next

            writer.Close()
        Catch
        End Try
    End Sub
End Class
