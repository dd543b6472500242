' Keyword token for RaiseEvent, which RaiseEventLine.Match looks for on a line.
Option Strict On
Option Explicit On


Public NotInheritable Class RaiseEventToken
    Inherits KeywordToken

    Public Overrides Function IsRaiseEventToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "RaiseEvent"
        End Get
    End Property
End Class
