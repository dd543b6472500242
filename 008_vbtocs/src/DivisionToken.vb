''' <summary>
''' Mathematical operator token for /, reporting itself as a division token and giving / as its
''' text.
''' </summary>
Public NotInheritable Class DivisionToken
    Inherits MathematicalOperatorToken
    Public Overrides Function IsDivisionToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "/"
        End Get
    End Property
End Class
