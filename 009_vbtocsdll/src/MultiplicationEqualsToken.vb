''' <summary>
''' The assignment token for the compound "*=" operator. It supplies only its keyword text and
''' inherits its conversion from AssignmentToken.
''' </summary>
Public NotInheritable Class MultiplicationEqualsToken
    Inherits AssignmentToken

    Public Overrides Function IsMultiplicationEqualsToken() As Boolean
        Return True
    End Function

#Region "Conversion Methods"

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "*="
        End Get
    End Property

#End Region

End Class
