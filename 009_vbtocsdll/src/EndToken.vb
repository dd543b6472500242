''' <summary>
''' Keyword token for End, which EndEnumLine.Match requires and EnumLine.Match excludes.
''' </summary>
Public NotInheritable Class EndToken
    Inherits KeywordToken

    Public Overrides Function IsEndToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "End"
        End Get
    End Property

End Class
