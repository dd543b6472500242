''' <summary>
''' Assignment token for the -= compound operator, identified through IsSubtractionEqualsToken, with
''' the text "-=".
''' </summary>
Public NotInheritable Class SubtractionEqualsToken
    Inherits AssignmentToken

    Overrides Function IsSubtractionEqualsToken() As Boolean
        Return True
    End Function


    Overrides ReadOnly Property Keyword() As String
        Get
            Return "-="
        End Get
    End Property

End Class
