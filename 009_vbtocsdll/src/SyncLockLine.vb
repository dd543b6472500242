''' <summary>
''' Logical line that opens a SyncLock block, translated into a lock taken with Monitor.Enter
''' followed by the start of a try block. Parse marks the file as needing threading and captures
''' every token after the keyword as Expression. ToTargetLanguage stores that expression in a local
''' object variable and then enters the monitor on it.
''' </summary>
Public NotInheritable Class SyncLockLine
    Inherits AggregateLogicalLine

    Private m_Expression As SyncLockTokenCollection

    Sub New()
        MyBase.New()
    End Sub

    Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Property Expression() As SyncLockTokenCollection
        Get
            Return Me.m_Expression
        End Get
        Set(ByVal Value As SyncLockTokenCollection)
            Me.m_Expression = Value
        End Set
    End Property


    Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then
                Return False
            End If
            If u.FirstLogicalToken.IsSyncLockToken Then
                Return True
            End If
            Return False
        End Get
    End Property

    Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        File.NeedsThreading = True
        Expression = Nothing
        ' A SyncLock with no expression fails to parse and leaves Expression as Nothing.
        If LogicalTokenCount < 2 Then
            Return False
        End If
        Dim lastToken As Token
        lastToken = LastLogicalToken
        If IsNothing(lastToken) Then
            Return False
        End If
        Expression = New SyncLockTokenCollection(Tokens, SecondLogicalToken.LogicalLineIndex, lastToken.LogicalLineIndex)
        Return True
    End Function

    Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim synclockVariable As String = "synclockObject"
        ' Each SyncLock in the same routine bumps the routine's counter so their locals do not
        ' clash: the first is synclockObject, the second synclockObject2, the third
        ' synclockObject3.
        ContainingRoutineLine.SynclockCount += 1
        If ContainingRoutineLine.SynclockCount > 1 Then
            synclockVariable &= ContainingRoutineLine.SynclockCount.ToString
        End If
        Dim res As String = "object " & synclockVariable & " = " & Expression.ToTargetLanguage & ";" & vbCrLf
        res &= "Monitor.Enter(" & synclockVariable & ");" & vbCrLf
        res &= "try" & vbCrLf
        res &= "{"
        Return res
    End Function

End Class
