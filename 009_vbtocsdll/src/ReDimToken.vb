' Keyword token for ReDim. ReDimLine.Match tests IsReDimToken only on the first logical token, so
' only lines that begin with ReDim qualify.
Option Strict Off
Option Explicit On
Public NotInheritable Class ReDimToken
    Inherits KeywordToken
    Public Overrides Function IsReDimToken() As Boolean

        ' Overrides the empty virtual method in BaseToken
        '###############################################################################
        Return True
    End Function
	
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Keyword = "ReDim"
		End Get
	End Property
End Class
