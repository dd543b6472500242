''' <summary>
''' Static timing hooks whose methods all have empty bodies, so calling them records and prints
''' nothing.
''' </summary>
Public Class Timing

    Public Shared Sub Clear()
    End Sub

    Public Shared Sub Start(ByVal name As String)
    End Sub

    Public Shared Sub Record(ByVal name As String, ByVal elapsed As TimeSpan)
    End Sub

    Public Shared Sub [End]()
    End Sub

    Public Shared Sub WriteStats()
    End Sub
End Class
