' Represents a Declare statement for an external procedure with no return value. Match recognizes
' the line, NameToken wraps the token after Sub as the procedure name, and the emitted return type
' is void.
Option Strict Off
Option Explicit On
Public NotInheritable Class ExternalSubLine
	Inherits ExternalMethodLine
	
	#Region "Standard Class Code"
	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub
	#End Region
	
	Public Overrides ReadOnly Property IsSub() As Boolean
		Get
			Return True
		End Get
	End Property
	
	Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			If u.LogicalTokenCount = 0 Then Return False
			If Not u.Tokens.AnyTokenIs(GetType(DeclareToken)) Then Return False
			If u.Tokens.AnyTokenIs(GetType(SubToken)) Then Return True
			Return False
		End Get
	End Property
	
	Public Overrides ReadOnly Property NameToken() As ExternalMethodNameToken
		Get
			' The token right after Sub is taken as the name; for example, in Declare Sub Beep Lib
			' ..., the name is Beep.
			Dim subIndex As Integer = IndexOfFirstTokenType(GetType(SubToken))
			If subIndex = -1 Then Return Nothing
			Return New ExternalSubNameToken(CType(Tokens.Contents(subIndex + 1), Token))
		End Get
	End Property
	
	Protected Overrides Function TargetLanguageReturnType() As String
		Return "void"
	End Function
	
End Class
