' Keyword token recognised through IsShortToken, with its keyword text supplied by the Keyword
' override.
Option Explicit On 

Public NotInheritable Class ShortToken
    Inherits KeywordToken
    Public Sub New()
        MyBase.New()
    End Sub	

    Public Overrides Function IsShortToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Short Short"
        End Get
    End Property


End Class
