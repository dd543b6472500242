' Keyword token for AddHandler; AddHandlerLine.Match recognises AddHandler statements by looking
' for this token type.
Option Explicit On
Option Strict On
Public NotInheritable Class AddHandlerToken
    Inherits KeywordToken
    Public Overrides Function IsAddHandlerToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "AddHandler"
        End Get
    End Property
End Class
