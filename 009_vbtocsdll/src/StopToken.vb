''' <summary>
''' Keyword token for Stop, identified through IsStopToken; StopLine.Match looks for it first.
''' </summary>
Public NotInheritable Class StopToken
    Inherits KeywordToken

    Overrides Function IsStopToken() As Boolean
        Return True
    End Function


    Overrides ReadOnly Property Keyword() As String
        Get
            Return "Stop"
        End Get
    End Property
End Class
