''' <summary>
''' A preprocessor-directive keyword whose Keyword keeps the leading "#". Each class here overrides
''' its own Is...Token check to return True, so callers can test a token's kind without a type cast.
''' </summary>
Public NotInheritable Class PoundConstToken
	Inherits KeywordToken
	''' <summary>
	''' The constructor is empty and the class declares no fields, so one instance differs from
	''' another only by its type and its fixed Keyword text.
	''' </summary>
	Public Sub New()

	End Sub
	Public Overrides Function IsPoundConstToken() As Boolean
		Return True
	End Function
	Public Overrides ReadOnly Property Keyword() As String
		Get
			' The "#" is part of the returned text, so this spelling differs from a bare "Const"
			' keyword.
			Return "#Const"
		End Get
	End Property
End Class
Public NotInheritable Class PoundElseIfToken
	Inherits KeywordToken
	Public Sub New()

	End Sub
	Public Overrides Function IsPoundElseIfToken() As Boolean
		Return True
	End Function
	Public Overrides ReadOnly Property Keyword() As String
		Get
			' "#ElseIf" is one keyword here, so its text is a single string rather than "#Else"
			' followed by a separate "If".
			Return "#ElseIf"
		End Get
	End Property
End Class
Public NotInheritable Class PoundElseToken
	Inherits KeywordToken
	Public Sub New()

	End Sub
	Public Overrides Function IsPoundElseToken() As Boolean
		Return True
	End Function
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "#Else"
		End Get
	End Property
End Class
Public NotInheritable Class PoundEndToken
	Inherits KeywordToken
	Public Sub New()

	End Sub
	Public Overrides Function IsPoundEndToken() As Boolean
		Return True
	End Function
	Public Overrides ReadOnly Property Keyword() As String
		Get
			' Only "#End" is returned; any word that follows it in source is not part of this
			' token's Keyword.
			Return "#End"
		End Get
	End Property
End Class
Public NotInheritable Class PoundExternalSourceToken
	Inherits KeywordToken
	Public Sub New()

	End Sub
	Public Overrides Function IsPoundExternalSourceToken() As Boolean
		Return True
	End Function
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "#ExternalSource"
		End Get
	End Property
End Class
Public NotInheritable Class PoundIfToken
	Inherits KeywordToken
	Public Sub New()

	End Sub
	Public Overrides Function IsPoundIfToken() As Boolean
		Return True
	End Function
	Public Overrides ReadOnly Property Keyword() As String
		Get
			' "#If" differs from "#ElseIf" only by the missing "Else", and each has its own class
			' and override.
			Return "#If"
		End Get
	End Property
End Class
Public NotInheritable Class PoundRegionToken
	Inherits KeywordToken
	Public Sub New()

	End Sub
	Public Overrides Function IsPoundRegionToken() As Boolean
		Return True
	End Function
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "#Region"
		End Get
	End Property
End Class
''' <summary>
''' Keyword token for "Preserve".
''' </summary>
Public NotInheritable Class PreserveToken
	Inherits KeywordToken
	Public Sub New()

	End Sub
	Public Overrides Function IsPreserveToken() As Boolean
		Return True
	End Function
	Public Overrides ReadOnly Property Keyword() As String
		Get
			' Unlike the classes above, this keyword has no leading "#".
			Return "Preserve"
		End Get
	End Property
End Class
''' <summary>
''' A visibility keyword.
''' </summary>
Public NotInheritable Class PrivateToken
	Inherits VisibilityToken
	''' <summary>
	''' This class derives from VisibilityToken rather than KeywordToken, which is why it also
	''' overrides ToTargetLanguage.
	''' </summary>
	Public Sub New()

	End Sub
	Public Overrides Function IsPrivateToken() As Boolean
		Return True
	End Function
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Private"
		End Get
	End Property
	''' <summary>
	''' Always returns the lowercase C# modifier; qualifier is ignored.
	''' </summary>
	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		' Keyword returns the capitalised "Private", while this returns "private", so the two
		' strings are kept apart and changing one leaves the other as it is.
		Return "private"
	End Function
End Class
