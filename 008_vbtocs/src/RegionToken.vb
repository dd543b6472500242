' Keyword token for Region, which reports itself as a region token.
Option Strict On
Option Explicit On


Public NotInheritable Class RegionToken
    Inherits KeywordToken

    Public Overrides Function IsRegionToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Region"
        End Get
    End Property
End Class
