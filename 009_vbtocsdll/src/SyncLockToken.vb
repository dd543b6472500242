''' <summary>
''' Keyword token for SyncLock; SyncLockLine.Match checks for it as the first logical token.
''' </summary>
Public NotInheritable Class SyncLockToken
    Inherits KeywordToken

    Overrides Function IsSyncLockToken() As Boolean
        Return True
    End Function


    Overrides ReadOnly Property Keyword() As String
        Get
            Return "SyncLock"
        End Get
    End Property

End Class
