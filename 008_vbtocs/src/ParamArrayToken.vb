' Keyword token for ParamArray. It answers True to IsParamArrayToken, reports ParamArray as its
' source keyword, and converts to the value of TargetParamArrayKeyword instead of a fixed string.
Imports System

Public NotInheritable Class ParamArrayToken
    Inherits KeywordToken

#Region "New"

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Properties"

    Public Overrides Function IsParamArrayToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "ParamArray"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return TargetParamArrayKeyword
    End Function

#End Region

End Class
