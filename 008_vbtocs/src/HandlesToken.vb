''' <summary>
''' Represents the Handles keyword, answering true to IsHandlesToken and rendering as an empty
''' string, so the keyword itself never appears in the output.
''' </summary>
Public NotInheritable Class HandlesToken
    Inherits KeywordToken

    Public Overrides Function IsHandlesToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Handles"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ""
    End Function
End Class
