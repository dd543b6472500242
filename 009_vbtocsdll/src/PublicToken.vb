' Visibility token for the VB Public keyword. Keyword reports the VB spelling, and
' ToTargetLanguage returns the lowercase C# "public", so modifier lists that carry it print the
' target keyword unchanged.
Option Strict Off
Option Explicit On
Public NotInheritable Class PublicToken
	Inherits VisibilityToken
	
	Public Overrides Function IsPublicToken() As Boolean
		
		' Overrides the empty virtual method in BaseToken
		'###############################################################################
		
		Return True
		
	End Function
	
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Keyword = "Public"
		End Get
	End Property
	Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

		'###############################################################################
		ToTargetLanguage = "public"

	End Function
End Class
