''' <summary>
''' Assignment token for the /= compound operator, reporting itself as a division-equals token with
''' that text.
''' </summary>
Public NotInheritable Class DivisionEqualsToken
    Inherits AssignmentToken
    Public Overrides Function IsDivisionEqualsToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "/="
        End Get
    End Property
End Class
