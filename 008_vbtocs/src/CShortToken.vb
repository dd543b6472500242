' Represents the VB CShort conversion keyword as a built-in function token and emits
' System.Convert.ToInt16 in its place, ignoring the qualifier argument.
Option Strict On
Option Explicit On 
Public NotInheritable Class CShortToken
    Inherits BuiltInFunctionToken

    Public Overrides Function IsCShortToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CShort"
        End Get
    End Property
    Public Overrides Function ToTargetLanguage( _
                Optional ByVal qualifier As String = "") As String

        Return "System.Convert.ToInt16"
    End Function
End Class
