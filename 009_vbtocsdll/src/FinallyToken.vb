' Keyword token for Finally: Keyword gives the VB spelling, IsFinallyToken answers True for
' FinallyLine.Match, and the emitted text is lowercase finally.
Option Strict Off
Option Explicit On
Public NotInheritable Class FinallyToken
	Inherits KeywordToken
	
	#Region "Standard Class Code"
	Public Sub New()
		MyBase.New()
	End Sub
	#End Region
	
	Public Overrides Function IsFinallyToken() As Boolean
		Return True
	End Function
	
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Finally"
		End Get
	End Property
	
	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Return "finally"
		
	End Function
	
End Class
