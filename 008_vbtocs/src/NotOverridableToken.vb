' Keyword token for NotOverridable. ToTargetLanguage does not return fixed text: it defers to
' ModCSharp.TargetNotOverridableKeyword for the spelling written to the output.
Imports System

Public NotInheritable Class NotOverridableToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Overrides Function IsNotOverridableToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "NotOverridable"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ModCSharp.TargetNotOverridableKeyword()
    End Function

End Class
