''' <summary>
''' Logical line for a SyncLock block opener, translated into explicit Monitor locking. Parse marks
''' the file as needing threading and captures every token after SyncLock as the lock expression.
''' ToTargetLanguage stores that expression in a local object, enters the monitor and opens a try
''' block.
''' </summary>
Public NotInheritable Class SyncLockLine

	Inherits AggregateLogicalLine
	Private m_Expression As SyncLockTokenCollection
	
	Public Sub New()
		MyBase.New()
		
	End Sub
	
	Public Sub New(ul As UndefinedLine)
		MyBase.new(ul)
	End Sub
	
	Public Property Expression() As SyncLockTokenCollection
		Get
			Return m_Expression
		End Get
		Set(ByVal Value As SyncLockTokenCollection)
			m_Expression = Value
		End Set
	End Property
	
	Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			
			If u.LogicalTokenCount < 1 Then Return False
			If u.FirstLogicalToken.IsSyncLockToken() Then Return True
			Return False
		End Get
	End Property
	
	Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
		Get
			Return False
		End Get
	End Property
	
	Protected Overrides Function Parse() As Boolean
		' The threading flag is set even when the checks below then fail.
		File.NeedsThreading = True
		Expression = Nothing
		' Requires at least the keyword plus one expression token. A shorter line leaves
		' Expression as Nothing.
		If LogicalTokenCount() < 2 Then Return False
		Dim lastToken As Token = LastLogicalToken()
		If IsNothing(lastToken) Then Return False
		Expression = New SyncLockTokenCollection(Tokens, SecondLogicalToken().LogicalLineIndex, lastToken.LogicalLineIndex)
		Return True
	End Function
	
	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Dim result As String
		Dim lockIdentifier As String = "synclockObject"

		' A per-routine counter gives each lock local a distinct name. The first SyncLock in a
		' routine uses synclockObject, the second uses synclockObject2, and so on.
		ContainingRoutineLine.SynclockCount += 1
		If ContainingRoutineLine.SynclockCount > 1 Then
			lockIdentifier &= ContainingRoutineLine.SynclockCount.ToString
		End If

		result = "object " & lockIdentifier & " = " & Expression.ToTargetLanguage("") & ";" & vbCrLf
		result &= "Monitor.Enter(" & lockIdentifier & ");" & vbCrLf
		result &= "try" & vbCrLf
		result &= "{"
		Return result
	End Function
	
End Class
