''' <summary>
''' Assignment token for the compound '*=' operator; with no ToTargetLanguage override here, its
''' output comes from AssignmentToken.
''' </summary>
Public NotInheritable Class MultiplicationEqualsToken
    Inherits AssignmentToken

    Public Overrides Function IsMultiplicationEqualsToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "*="
        End Get
    End Property
End Class
