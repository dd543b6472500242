' Keyword token for the word Region. It answers IsRegionToken with True, so callers can test for
' it without checking the type.
Option Strict Off
Option Explicit On
Public NotInheritable Class RegionToken
    Inherits KeywordToken
    Public Overrides Function IsRegionToken() As Boolean

        ' Overrides the empty virtual method in BaseToken
        '###############################################################################
        Return True

    End Function
	
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Keyword = "Region"
		End Get
	End Property
End Class
