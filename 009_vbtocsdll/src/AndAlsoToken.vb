''' <summary>
''' Token for the AndAlso operator; it reports the keyword "AndAlso" and always emits the
''' short-circuit "&amp;&amp;", whatever qualifier is passed.
''' </summary>
Public NotInheritable Class AndAlsoToken
    Inherits LogicalToken

    Public Overrides Function IsAndAlsoToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "AndAlso"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "&&"
    End Function
End Class
