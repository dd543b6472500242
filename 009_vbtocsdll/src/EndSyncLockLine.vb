''' <summary>
''' Closing line of a SyncLock block, written as the end of a try block followed by a finally block
''' that calls Monitor.Exit on the lock variable.
''' </summary>
Public NotInheritable Class EndSyncLockLine
    Inherits AggregateClosureLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(SyncLockLine)
        End Get
    End Property

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim sb As String = "}" & vbNewLine
        sb &= "finally" & vbNewLine
        sb &= "{" & vbNewLine
        Dim synclockName As String = "synclockObject"
        ' With more than one SyncLock in the routine, the variable name carries the count, so a
        ' count of 2 gives synclockObject2. With a single SyncLock the name stays synclockObject.
        If ContainingRoutineLine.SynclockCount > 1 Then
            synclockName &= ContainingRoutineLine.SynclockCount.ToString
        End If
        sb = sb & "Monitor.Exit(" & synclockName & ");" & vbNewLine
        sb &= "}"
        Return sb
    End Function


End Class
