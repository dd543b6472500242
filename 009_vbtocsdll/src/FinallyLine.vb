' Represents a logical line that starts with Finally. Match checks the first token, the line is
' emitted as finally, and ShouldHaveBraceBeforeLine asks the emitter for a brace ahead of it.
Option Strict Off
Option Explicit On
Public NotInheritable Class FinallyLine
	Inherits AggregateLogicalLine
	
	#Region "Standard Class Code"
	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub
	#End Region
	
	Public Overrides Function IsFinallyLine() As Boolean
		Return True
	End Function
	
	Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			If u.LogicalTokenCount = 0 Then Return False
			If u.FirstLogicalToken.IsFinallyToken Then Return True
			Return False
		End Get
	End Property
	
	Public Overrides ReadOnly Property ShouldHaveBraceBeforeLine() As Boolean
		Get
			Return True
		End Get
	End Property
	
	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Return "finally"
	End Function
	
End Class
