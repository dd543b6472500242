' Keyword token for Until, reported through IsUntilToken and its Keyword text.
Option Strict On
Option Explicit On

Public NotInheritable Class UntilToken
    Inherits KeywordToken

    Public Overrides Function IsUntilToken() As Boolean

        Return True

    End Function


    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Until"
        End Get
    End Property
End Class
