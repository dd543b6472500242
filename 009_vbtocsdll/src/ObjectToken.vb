' Keyword token recognised by IsObjectToken. It has no ToTargetLanguage override, so its output is
' whatever KeywordToken produces.
Option Explicit On 

Public NotInheritable Class ObjectToken
    Inherits KeywordToken

    Public Overrides Function IsObjectToken() As Boolean
        Return True
    End Function
    '-------- Keyword ----------------------------------------------------------
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Object Object"
        End Get
    End Property
End Class
