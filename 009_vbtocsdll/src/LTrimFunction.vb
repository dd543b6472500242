' Recognizes an LTrim call with a single string-typed argument and emits that argument's converted
' text followed by .TrimStart().
Option Strict Off
Public Class LTrimFunction
    Inherits BuiltInStatement

    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
        Try
            AllTokens = tc
            Me.StartPos = startPos

            If Not IsStatementNamed("LTrim") Then Return False
            If NbrCallingArguments <> 1 Then Return False

            ' Only the first token of the argument is type-checked; any exception raised during
            ' the checks or parsing makes Match report no match.
            If CallingArgument(0).Token(0).IsStringType = False Then Return False

            ParseExpression()
            ParseEndingPos()
            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return CallingArgument(0).ToTargetLanguage & ".TrimStart()"
    End Function

End Class
