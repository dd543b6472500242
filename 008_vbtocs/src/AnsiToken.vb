' Charset modifier token for the Ansi keyword, identified by IsAnsiToken and reporting "Ansi" as
' its keyword.
Option Strict On
Imports Microsoft.VisualBasic
Public NotInheritable Class AnsiToken
    Inherits CharsetModifierToken
    Public Overrides Function IsAnsiToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Ansi"
        End Get
    End Property
End Class
