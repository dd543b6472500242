' Relational operator token for VB's "<>". Keyword keeps the source spelling, and ToTargetLanguage
' writes C#'s "!=" in its place.
Imports System

Public NotInheritable Class NotEqualToken
    Inherits RelationalOperatorToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Overrides Function IsNotEqualToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "<>"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage( _
    Optional ByVal qualifier As String = "") As String
        Return "!="
    End Function

End Class
