' Keyword token for VB "Shadows", recognised through IsShadowsToken. When converted it emits the
' target modifier "new", which likewise hides an inherited member.
Option Explicit On 


Public NotInheritable Class ShadowsToken
    Inherits KeywordToken
    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsShadowsToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Shadows"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "new"
    End Function
End Class
