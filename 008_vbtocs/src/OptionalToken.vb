' Keyword token for Optional. It answers True to IsOptionalToken and reports "Optional" as its
' keyword.
Imports System

Public NotInheritable Class OptionalToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Overrides Function IsOptionalToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Optional"
        End Get
    End Property

End Class
