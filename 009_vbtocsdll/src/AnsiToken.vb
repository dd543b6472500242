''' <summary>
''' Charset modifier token for the Ansi keyword, recognised through IsAnsiToken, whose keyword text
''' is "Ansi".
''' </summary>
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
