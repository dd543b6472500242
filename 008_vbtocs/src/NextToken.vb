' Keyword token for Next. NextLine.Match and OnErrorResumeNextLine.Match find it through
' IsNextToken.
Imports System

Public NotInheritable Class NextToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Overrides Function IsNextToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Next"
        End Get
    End Property

End Class
