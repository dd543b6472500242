''' <summary>
''' Keyword token for Exit: it answers True to IsExitToken and its keyword text is Exit.
''' </summary>
Public NotInheritable Class ExitToken
Inherits KeywordToken

    Public Overrides Function IsExitToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Exit"
        End Get
    End Property

End Class
