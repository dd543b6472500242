''' <summary>
''' The operator token for "*". It supplies only its keyword text and inherits its conversion from
''' MathematicalOperatorToken.
''' </summary>
Public NotInheritable Class MultiplicationToken
    Inherits MathematicalOperatorToken

    Public Overrides Function IsMultiplicationToken() As Boolean
        Return True
    End Function

#Region "Conversion Methods"

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "*"
        End Get
    End Property

#End Region

End Class
