''' <summary>
''' Token for the And operator, emitted as the short-circuit "&amp;&amp;" except on lines whose
''' IsOperatorLine is true, where the bitwise "&amp;" is produced instead.
''' </summary>
Public NotInheritable Class AndToken
    Inherits LogicalToken

    Public Overrides Function IsAndToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "And"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If LogicalLine.IsOperatorLine Then
            Return "&"
        Else
            Return "&&"
        End If
    End Function
End Class
