Option Strict Off
Option Explicit On 


''' <summary>
''' Converts RTrim(s) to s.TrimEnd(" ".ToCharArray()), but only when RTrim has exactly one argument.
''' </summary>
Public Class RTrimFunction
	Inherits BuiltInStatement
	
	Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
		Try
			
			Me.AllTokens = tc
			Me.StartPos = startPos
			
			If Not IsStatementNamed("RTrim") Then Return False
			
			'Error checking starts here
			If NbrCallingArguments <> 1 Then
				Return False
			Else
				' Only the argument's first token is checked for string type.
				If Not CallingArgument(0).Token(0).IsStringType Then
					Return False
				End If
			End If
			
			'First parse the call identifier
			ParseExpression()
			
			'Now parse the ending pos;
			ParseEndingPos()
			
			' A False result means another converter may handle the call.
			Return True
		Catch e As Exception
			'This is just the way the original code author designed the algorithm
			'not to raise errors but to return false.
			Return False
		End Try
		
	End Function
	
	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Return Me.CallingArgument(0).ToTargetLanguage & ".TrimEnd("" "".ToCharArray())"
	End Function
End Class ' End RTrimFunction
