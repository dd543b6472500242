''' <summary>
''' Keyword token for SyncLock. SyncLockLine.Match requires it as the first logical token.
''' </summary>
Public NotInheritable Class SyncLockToken

	Inherits KeywordToken
	
	Public Sub New()
		MyBase.New()
		
	End Sub
	
	Public Overrides Function IsSyncLockToken() As Boolean
		Return True
	End Function
	
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "SyncLock"
		End Get
	End Property
End Class
