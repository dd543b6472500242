' Keyword token for Binary. It answers True to IsBinaryToken and reports the keyword text Binary,
' leaving conversion to KeywordToken.
Option Strict Off
Option Explicit On

Public NotInheritable Class BinaryToken
    Inherits KeywordToken

    Public Overrides Function IsBinaryToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String

        Get
            Return "Binary"
        End Get

    End Property
End Class
