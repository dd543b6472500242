''' <summary>
''' Keyword token for While, identified through IsWhileToken. WhileLine looks for it to find loop
''' headers and the start of their conditions.
''' </summary>
Public NotInheritable Class WhileToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsWhileToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "While"
        End Get
    End Property

End Class
