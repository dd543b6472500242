' Keyword token for On. The On Error line classes test for it through IsOnToken.
Imports System

Public NotInheritable Class OnToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Overrides Function IsOnToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "On"
        End Get
    End Property

End Class
