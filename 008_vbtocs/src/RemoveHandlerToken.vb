' Keyword token for RemoveHandler, which RemoveHandlerLine.Match looks for on a line.
Option Strict On
Option Explicit On


Public NotInheritable Class RemoveHandlerToken
    Inherits KeywordToken

    Public Overrides Function IsRemoveHandlerToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "RemoveHandler"
        End Get
    End Property
End Class
