''' <summary>
''' Logical line for a bare Stop statement, which is emitted as a Debugger.Break() call.
''' </summary>
Public NotInheritable Class StopLine

	Inherits NonAggregateLogicalLine
	
	Public Sub New()
		MyBase.New()
		
	End Sub
	
	Public Sub New(ul As UndefinedLine)
		MyBase.new(ul)
	End Sub
	
	''' <summary>
	''' Matches only a line with exactly one logical token, and that token must be Stop. Stop
	''' followed by anything else does not match.
	''' </summary>
	Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			If u.LogicalTokenCount = 0 Then Return False
			If u.FirstLogicalToken.IsStopToken AndAlso u.LogicalTokenCount = 1 Then Return True
			Return False
			
		End Get
	End Property
	
	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Return "Debugger.Break();"
	End Function
	
End Class
