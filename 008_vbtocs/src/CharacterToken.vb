''' <summary>
''' Character literal token whose constructors store the character text in Value. ToTargetLanguage
''' renders that text as a single-quoted target literal, ToVB renders it as a VB Char literal such
''' as "a"c, and its definition is the external Char type.
''' </summary>
Public NotInheritable Class CharacterToken
	Inherits LiteralToken

#Region "Constructors"

	Public Sub New()
		MyBase.new()
	End Sub

	Public Sub New(ByVal t As Token)
		MyBase.New(t)
	End Sub


	Public Sub New(ByVal c As Char)
		Me.New()
		Value = CStr(c)
	End Sub

	Public Sub New(ByVal c As String)
		Me.New()
		Value = c
	End Sub

	Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal isInAttribute As Boolean)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute)
	End Sub

#End Region

#Region "Public Properties and Methods"
	Public Overrides Function IsCharacterToken() As Boolean
		Return True
	End Function

	''' <summary>
	''' A Value of two double-quote characters, a single quote or a backslash is escaped to '\"',
	''' '\'' and '\\'. Any other Value is quoted unchanged, so a gives 'a'.
	''' </summary>
	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Dim s As String = Value
		If s = """""" Then
			Return "'\""'"
		End If
		If s = "'" Then
			Return "'\''"
		End If
		If s = "\" Then
			Return "'\\'"
		End If
		Return "'" & Value & "'"
	End Function


	Public Overrides Function Definition() As IIdentifierDefinition
		Return ExternalType.InstanceFor(GetType(Char))
	End Function

	Public Overrides ReadOnly Property ToVB() As String
		Get
			Return """" & Value & """" & "c"
		End Get
	End Property

#End Region

End Class
