' Keyword token for "NotOverridable", recognised by IsNotOverridableToken. Its output is the value
' of TargetNotOverridableKeyword, and the qualifier argument is ignored.
Option Explicit On 

Public NotInheritable Class NotOverridableToken
    Inherits KeywordToken

    Public Overrides Function IsNotOverridableToken() As Boolean
        Return True
    End Function
    '-------- Keyword ----------------------------------------------------------
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "NotOverridable"
        End Get
    End Property
    '-------- ToTargetLanguage ----------------------------------------------------------
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return TargetNotOverridableKeyword
    End Function

End Class
