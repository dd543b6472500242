''' <summary>
''' Keyword token for 'MyBase'; its translation is whatever TargetMyBaseKeyword holds when
''' ToTargetLanguage runs, not a fixed string.
''' </summary>
Public NotInheritable Class MyBaseToken
    Inherits KeywordToken

    Public Overrides Function IsMyBaseToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "MyBase"
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return TargetMyBaseKeyword
    End Function
End Class
