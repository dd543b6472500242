''' <summary>
''' The keyword token for VB "New", converted to the lower-case "new" keyword. IsNewToken lets
''' callers detect it without a type check.
''' </summary>
Public NotInheritable Class NewToken
    Inherits KeywordToken

    Public Overrides Function IsNewToken() As Boolean
        Return True
    End Function

#Region "Conversion Methods"

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "New"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "new"
    End Function

#End Region

End Class
