' Marks the CSng keyword as a built-in function token whose target-language text is
' System.Convert.ToSingle, so a CSng call is emitted as a call to that converter.
Option Strict Off
Option Explicit On 
Public NotInheritable Class CSngToken
    Inherits BuiltInFunctionToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Overrides Function IsCSngToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CSng"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "System.Convert.ToSingle"
    End Function

End Class
