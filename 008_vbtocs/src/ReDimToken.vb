' Keyword token for ReDim, which ReDimLine.Match expects as the first logical token.
Option Strict On
Option Explicit On


Public NotInheritable Class ReDimToken
    Inherits KeywordToken

    Public Overrides Function IsReDimToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "ReDim"
        End Get
    End Property
End Class
