''' <summary>
''' Keyword token for Sub; SubLine uses its type as the identifying token of Sub declarations.
''' </summary>
Public NotInheritable Class SubToken
    Inherits KeywordToken


    Overrides Function IsSubToken() As Boolean
        Return True
    End Function

    Overrides ReadOnly Property Keyword() As String
        Get
            Return "Sub"
        End Get
    End Property

End Class
