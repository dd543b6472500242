' Keyword token for Rem, the VB keyword that starts a comment; IsRemToken lets callers detect it
' without checking the type.
Option Strict Off
Option Explicit On
Public NotInheritable Class RemToken
    Inherits KeywordToken

    Public Overrides Function IsRemToken() As Boolean
		
		' Overrides the empty virtual method in BaseToken
		'###############################################################################
		
		Return True
		
	End Function
	
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Keyword = "Rem"
		End Get
	End Property
End Class
