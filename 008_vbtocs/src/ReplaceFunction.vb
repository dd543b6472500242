' Recognises a call to Replace with exactly three arguments whose first argument begins with a
' string-typed token. It rewrites the call as a Replace method call on that first argument, so
' Replace(s, x, y) becomes s.Replace(x, y).
Option Strict On
Option Explicit On


Public Class ReplaceFunction
    Inherits BuiltInStatement

    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPosition As Integer) As Boolean
        Try
            ' Match stores the token collection and start position first, because the helper calls
            ' that follow read them.
            AllTokens = tc
            StartPos = startPosition

            If Not IsStatementNamed("Replace") Then Return False

            If NbrCallingArguments() <> 3 Then Return False

            If Not CallingArgument(0).Token(0).IsStringType() Then Return False

            ParseExpression()
            ParseEndingPos()

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return CallingArgument(0).ToTargetLanguage() & ".Replace(" & CallingArgument(1).ToTargetLanguage() & ", " & CallingArgument(2).ToTargetLanguage() & ")"
    End Function
End Class
