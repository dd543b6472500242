' Recognises a one-argument CStr call at a token position and renders it either as the bare
' argument or with .ToString() appended. Match must succeed first, because it fills the Expression
' that ToTargetLanguage reads.
Option Strict Off
Option Explicit On 
Public Class CStrFunction
    Inherits BuiltInStatement

    Public Sub New()
        MyBase.new()
    End Sub

    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
        Try
            AllTokens = tc
            Me.StartPos = startPos

            If Not IsStatementNamed("CStr") Then Return False
            If Not HasOneArgument() Then Return False
            ParseExpression()
            ParseEndingPos()

            Return True
        Catch ex As Exception
            ' Any exception while parsing counts as no match, so other statement types can still
            ' try this position.
            Return False
        End Try
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim expr As String = Expression.ToTargetLanguage
        ' A single string argument or a null literal needs no conversion; otherwise CStr(n)
        ' becomes n.ToString().
        If HasOneStringArgument OrElse (expr = "null") Then Return expr
        Return expr & ".ToString()"
    End Function

End Class
