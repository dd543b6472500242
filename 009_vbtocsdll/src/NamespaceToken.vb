''' <summary>
''' The keyword token for VB "Namespace", converted to lower-case "namespace". NamespaceLine.Match
''' looks for it as the first logical token of a line.
''' </summary>
Public NotInheritable Class NamespaceToken
    Inherits KeywordToken

    Public Overrides Function IsNamespaceToken() As Boolean
        Return True
    End Function

#Region "Conversion Methods"

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Namespace"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "namespace"
    End Function

#End Region

End Class
