' Keyword token for "ParamArray", recognised by IsParamArrayToken. Conversion returns
' TargetParamArrayKeyword unchanged, so the emitted word is set by that value and not by this
' class.
Option Explicit On 

Public NotInheritable Class ParamArrayToken
    Inherits KeywordToken
    '-------- Identification properties ----------------------------------------
    Public Overrides Function IsParamArrayToken() As Boolean
        Return True
    End Function
    '-------- Keyword ----------------------------------------------------------
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "ParamArray"
        End Get
    End Property
    '-------- ToTargetLanguage ----------------------------------------------------------
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return TargetParamArrayKeyword
    End Function

End Class
