' Keyword token for VB "Set". It marks itself through IsSetToken and reports "Set" as its keyword
' text.
Option Explicit On 

Public NotInheritable Class SetToken
    Inherits KeywordToken
    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsSetToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Set"
        End Get
    End Property


End Class
