''' <summary>
''' Keyword token for While, which WhileLine.Match and WhileLine.Parse look for to find a loop head.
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
