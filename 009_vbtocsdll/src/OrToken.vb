' Logical operator token for "Or". It converts to "|" when its line is an operator line and to
' "||" everywhere else.
Option Explicit On 

Public NotInheritable Class OrToken
    Inherits LogicalToken

    Public Overrides Function IsOrToken() As Boolean
        Return True
    End Function
    '-------- Keyword ----------------------------------------------------------
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Or"
        End Get
    End Property
    '-------- ToTargetLanguage ----------------------------------------------------------
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Only the containing line's IsOperatorLine decides the output. The operand types are not
        ' consulted.
        If Me.LogicalLine.IsOperatorLine Then
            Return "|"
        End If
        Return "||"
    End Function
End Class
