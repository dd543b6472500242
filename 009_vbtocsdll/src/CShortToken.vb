' Marks the CShort keyword as a built-in function token whose target-language text is
' System.Convert.ToInt16, so a CShort call is emitted as a call to that converter.
Option Strict Off
Option Explicit On 
Public NotInheritable Class CShortToken
    Inherits BuiltInFunctionToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Overrides Function IsCShortToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CShort"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "System.Convert.ToInt16"
    End Function

End Class
