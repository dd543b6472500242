''' <summary>
''' Marks the Throw keyword, which ThrowLine.Match checks for through IsThrowToken on a line's first
''' token.
''' </summary>
Public NotInheritable Class ThrowToken
    Inherits KeywordToken

    ''' <summary>
    ''' Public constructor.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Overrides Function IsThrowToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Throw"
        End Get
    End Property
End Class
