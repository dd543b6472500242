''' <summary>
''' Keyword token for Like; it answers True to IsLikeToken and reports "Like" as its keyword text.
''' </summary>
Public NotInheritable Class LikeToken
    Inherits KeywordToken

    Public Overrides Function IsLikeToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Like"
        End Get
    End Property

    ''' <summary>
    ''' Always emits a comma, whatever qualifier is passed in.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ","
    End Function

End Class
