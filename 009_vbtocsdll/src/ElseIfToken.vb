''' <summary>
''' Keyword token for ElseIf, which ElseIfLine.Match requires first.
''' </summary>
Public NotInheritable Class ElseIfToken
    Inherits KeywordToken

    Public Overrides Function IsElseIfToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "ElseIf"
        End Get
    End Property


End Class
