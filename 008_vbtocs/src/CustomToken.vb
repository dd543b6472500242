''' <summary>
''' Keyword token whose keyword text is Custom; all other behaviour comes from KeywordToken.
''' </summary>
Public Class CustomToken
    Inherits KeywordToken

    ReadOnly Overrides Property Keyword() As String
        Get
            Return "Custom"
        End Get
    End Property

End Class
