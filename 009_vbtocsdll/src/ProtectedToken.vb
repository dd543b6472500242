' Visibility token for the VB Protected keyword. Keyword reports the VB spelling, and
' ToTargetLanguage returns the lowercase C# "protected", so a modifier list that holds this token
' prints the target keyword directly.
Option Strict Off
Option Explicit On
Public NotInheritable Class ProtectedToken
	Inherits VisibilityToken
	
	Public Overrides Function IsProtectedToken() As Boolean
		
		' Overrides the empty virtual method in BaseToken
		'###############################################################################
		
		Return True
		
	End Function
	
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Keyword = "Protected"
		End Get
	End Property
    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        '###############################################################################
        Return "protected"

    End Function
End Class
