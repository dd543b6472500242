' Keyword token for "Next" that answers True to IsNextToken, which the NextLine and
' OnErrorResumeNextLine matchers test for.
Option Explicit On 

Public NotInheritable Class NextToken
    Inherits KeywordToken

    Public Overrides Function IsNextToken() As Boolean
        Return True
    End Function
    '-------- Keyword ----------------------------------------------------------
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Next"
        End Get
    End Property

End Class
