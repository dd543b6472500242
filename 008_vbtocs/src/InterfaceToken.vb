''' <summary>
''' Keyword token for Interface. Its presence anywhere on a line makes InterfaceLine.Match succeed.
''' </summary>
Public NotInheritable Class InterfaceToken
Inherits KeywordToken


	Public Overrides Function IsInterfaceToken() As Boolean
		Return True
	End Function
	Public ReadOnly Overrides Property Keyword() As String
		Get
			Return "Interface"
		End Get
	End Property
End Class
