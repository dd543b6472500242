''' <summary>
''' Mathematical operator token for subtraction, identified through IsSubtractionToken, with the
''' text "-".
''' </summary>
Public NotInheritable Class SubtractionToken
    Inherits MathematicalOperatorToken


    Overrides Function IsSubtractionToken() As Boolean
        Return True
    End Function


    Overrides ReadOnly Property Keyword() As String
        Get
            Return "-"
        End Get
    End Property


End Class
