''' <summary>
''' Represents the VB compound operator &amp;= and converts it to +=, since the target language
''' concatenates strings with the plus operator.
''' </summary>
Public NotInheritable Class ConcatenationEqualsToken
    Inherits AssignmentToken

#Region "Properties"

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "&="
        End Get
    End Property

#End Region


    Public Overrides Function IsConcatenationEqualsToken() As Boolean
        Return True
    End Function

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "+="
    End Function

End Class
