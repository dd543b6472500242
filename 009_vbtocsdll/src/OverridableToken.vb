' Keyword token for "Overridable", recognised by IsOverridableToken. Its output is the value of
' TargetOverridableKeyword, with the qualifier ignored.
Option Explicit On 

Public NotInheritable Class OverridableToken
    Inherits KeywordToken

    Public Overrides Function IsOverridableToken() As Boolean
        Return True
    End Function
    '-------- Keyword ----------------------------------------------------------
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Overridable"
        End Get
    End Property
    '-------- ToTargetLanguage ----------------------------------------------------------
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return TargetOverridableKeyword
    End Function
End Class
