''' <summary>
''' Closes a SyncLock block by ending the try body and emitting a finally block that calls
''' Monitor.Exit, so the lock is released even when the body throws.
''' </summary>
Public NotInheritable Class EndSyncLockLine
    Inherits AggregateClosureLine

    '-------------------------------------------------------------------------------
    Public Sub New()
        MyBase.New()
    End Sub
    '-------------------------------------------------------------------------------
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    '-------------------------------------------------------------------------------
    Public Overrides ReadOnly Property ClosesLine() As Type
        Get
            Return GetType(SyncLockLine)
        End Get
    End Property
    '-------------------------------------------------------------------------------
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        'I know this is a mess but it works.
        Dim str As String = "}" & vbCrLf
        str &= "finally" & vbCrLf
        str &= "{" & vbCrLf
        Dim synclockObjectIdentifier As String = "synclockObject"

        ' The lock variable name carries the routine's SyncLock count once that count exceeds one:
        ' a count of 1 gives synclockObject, and a count of 3 gives synclockObject3.
        If Me.ContainingRoutineLine.SynclockCount > 1 Then _
        synclockObjectIdentifier &= Me.ContainingRoutineLine.SynclockCount.ToString()

        ' Monitor.Exit must name the same object the block entered on.
        str &= "Monitor.Exit(" & synclockObjectIdentifier & ");" & vbCrLf
        str &= "}"
        Return str
    End Function
    '-------------------------------------------------------------------------------
End Class
