' Keyword token for "Alias", identified by IsAliasToken and reporting that word as its keyword.
Option Explicit On
Option Strict On
Public NotInheritable Class AliasToken
    Inherits KeywordToken
    Public Overrides Function IsAliasToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Alias"
        End Get
    End Property
End Class
