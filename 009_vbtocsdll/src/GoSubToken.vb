''' <summary>
''' Keyword token for GoSub; it renders as an empty string, so the keyword itself is left out of the
''' converted output.
''' </summary>
Public NotInheritable Class GoSubToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsGoSubToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "GoSub"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ""
    End Function
End Class
