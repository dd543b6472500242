''' <summary>
''' Keyword token for "AddHandler" that answers true to IsAddHandlerToken; AddHandlerLine.Match
''' detects lines by this token's type.
''' </summary>
Public NotInheritable Class AddHandlerToken
    Inherits KeywordToken

    Public Overrides Function IsAddHandlerToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "AddHandler"
        End Get
    End Property
End Class
