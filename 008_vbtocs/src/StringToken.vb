''' <summary>
''' String literal token that keeps a ready-made target-language form alongside its VB value. Every
''' assignment through the overridden Value setter re-escapes the text into TargetLanguageString,
''' and ToTargetLanguage just returns that cached form.
''' </summary>
Public Class StringToken

	Inherits LiteralToken
	Private m_TargetLanguageString As String
	
	Public Sub New()
		MyBase.New()
		
	End Sub
	
	Public Sub New(ByVal t As Token)
		MyBase.New(t)
		
	End Sub
	
	Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal isInAttribute As Boolean)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute)
		
	End Sub
	
	Public Sub New(ByVal s As String)
		Me.New()
		Value = s
		
	End Sub
	
	Public Property TargetLanguageString() As String
		Get
			Return m_TargetLanguageString
		End Get
		Set(ByVal Value As String)
			m_TargetLanguageString = (value)
		End Set
	End Property
	
	Public Overrides Function IsStringToken() As Boolean
		Return True
	End Function
	
	''' <summary>
	''' Builds a separate CharacterToken at the same line position with the same raw value. This
	''' token is left unchanged.
	''' </summary>
	Public ReadOnly Property ToCharacterToken() As CharacterToken
		Get
			Return New CharacterToken(LogicalLineTokenCollection, LogicalLineIndex, Value, IsInAttribute)
		End Get
	End Property
	
	''' <summary>
	''' Value holds VB text in which quotes are doubled. For example, a""b\c becomes a\"b\\c and is
	''' then wrapped in quotes. Backslashes are escaped first so the backslashes added for quotes
	''' and apostrophes are not doubled again.
	''' </summary>
	Private Sub StoreTargetLanguageString()
		Dim newString As String
		newString = Value
		newString = Replace(newString, "\", "\\")
		newString = Replace(newString, """""", "\""")
		newString = Replace(newString, "'", "\'")
		newString = """" & newString & """"
		TargetLanguageString = newstring
	End Sub
	
	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Return TargetLanguageString
	End Function
	
	Public Overrides ReadOnly Property ToVB() As String
		Get
			Return """" & Value & """"
		End Get
	End Property
	
	''' <summary>
	''' The literal's type is always System.String, whatever its content.
	''' </summary>
	Public Overrides Function Definition() As IIdentifierDefinition
		Return ExternalType.InstanceFor(GetType(String))
	End Function
	
	Public Overrides Property Value() As String
		Get
			Return MyBase.Value
		End Get
		Set(ByVal Value As String)
			MyBase.Value = Value
			StoreTargetLanguageString()
		End Set
	End Property
End Class
