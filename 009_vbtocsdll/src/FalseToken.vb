' Represents the False keyword: it reports its VB spelling through Keyword and is emitted as the
' lowercase literal false.
Option Strict Off
Option Explicit On
Public NotInheritable Class FalseToken
	Inherits BooleanValueToken
	
	#Region "Standard Class Code"
	Public Sub New()
		MyBase.New()
	End Sub
	#End Region
	
	Public Overrides Function IsFalseToken() As Boolean
		Return True
	End Function
	
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "False"
		End Get
	End Property
	
	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Return "false"
	End Function
	
End Class
