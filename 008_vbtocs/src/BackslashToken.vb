' Token for the backslash division operator. It reads the keyword \ and always converts to a
' single forward slash in the target text.
Option Strict Off
Option Explicit On

Public NotInheritable Class BackslashToken
    Inherits MathematicalOperatorToken

    Public Overrides Function IsBackslashToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "\"
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "/"
    End Function

End Class
