' Relational operator token whose source text is "<>" and whose output is always "!=".
' IsNotEqualToken lets callers recognise it without a type test.
Option Explicit On 

Public NotInheritable Class NotEqualToken
    Inherits RelationalOperatorToken

    Public Overrides Function IsNotEqualToken() As Boolean
        Return True
    End Function
    '-------- Keyword ----------------------------------------------------------
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "<>"
        End Get
    End Property
    '-------- ToTargetLanguage ----------------------------------------------------------
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "!="
    End Function
End Class
