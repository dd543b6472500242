''' <summary>
''' Keyword token for "Of" in generic type lists; it converts to an empty string because C# generic
''' argument lists have no such keyword.
''' </summary>
Public Class OfToken
    Inherits KeywordToken

    Public Overrides Function IsOfToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Of"
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ""
    End Function
End Class
