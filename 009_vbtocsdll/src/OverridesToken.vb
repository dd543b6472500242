' Keyword token for "Overrides", recognised by IsOverridesToken. It converts to whatever
' TargetOverridesKeyword holds, and the qualifier is ignored.
Option Explicit On 

Public NotInheritable Class OverridesToken
    Inherits KeywordToken

    Public Overrides Function IsOverridesToken() As Boolean
        Return True
    End Function
    '-------- Keyword ----------------------------------------------------------
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Overrides"
        End Get
    End Property
    '-------- ToTargetLanguage ----------------------------------------------------------
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return TargetOverridesKeyword
    End Function
End Class
