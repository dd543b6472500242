' Charset modifier token for the Unicode keyword, reported through IsUnicodeToken and its Keyword
' text.
Option Strict On
Option Explicit On

Public NotInheritable Class UnicodeToken
    Inherits CharsetModifierToken

    Public Overrides Function IsUnicodeToken() As Boolean

        Return True

    End Function


    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Unicode"
        End Get
    End Property
End Class
