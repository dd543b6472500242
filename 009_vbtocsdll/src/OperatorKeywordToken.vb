''' <summary>
''' Modifier token for the Operator keyword, emitted as "operator". OperatorLine uses its type both
''' to match operator declarations and as its identifying token.
''' </summary>
Public Class OperatorKeywordToken
    Inherits ModifierToken

    Public Overrides Function IsOperatorKeywordToken() As Boolean
        Return True
    End Function
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "operator"
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Operator"
        End Get
    End Property
End Class
