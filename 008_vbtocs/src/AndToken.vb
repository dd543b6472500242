' Keyword token for And, translated to bitwise "&" inside operator declaration lines and to
' short-circuit "&&" everywhere else.
Option Explicit On
Option Strict On
Public NotInheritable Class AndToken
    Inherits LogicalToken
    Public Overrides Function IsAndToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "And"
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If LogicalLine.IsOperatorLine Then
            Return "&"
        End If
        Return "&&"
    End Function
End Class
