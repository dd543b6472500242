' Token for the VbCrLf constant, which becomes a carriage-return line-feed string literal in
' target code.
Option Explicit On
Option Infer Off
Option Strict On


Public NotInheritable Class VbCrLfToken
    Inherits VbConstantToken

    Public Overrides Function IsVbCrLfToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "VbCrLf"
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Produces the escaped literal with its quotes, ready to paste.
        Return """\r\n"""
    End Function
End Class
