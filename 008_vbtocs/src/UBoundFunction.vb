' Converts a UBound call into a length expression. Match accepts UBound with one argument, or with
' a second argument whose converted text is exactly 1, and any exception while matching means no
' match.
Option Strict On
Option Explicit On

Public Class UBoundFunction
    Inherits BuiltInStatement

    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
        Try

            AllTokens = tc
            Me.StartPos = startPos

            If Not IsStatementNamed("UBound") Then Return False

            'Make sure dimension count (2nd argument is not specified, or is not non-1'.
            If NbrCallingArguments() = 2 Then
                If CallingArgument(1).ToTargetLanguage("") <> "1" Then
                    Return False
                End If
            ElseIf NbrCallingArguments() <> 1 Then
                Return False
            End If

            ParseExpression()

            ParseEndingPos()

            Return True
        Catch
            Return False
        End Try

    End Function


    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        Dim sb As String
        ' For example, UBound(arr) becomes (arr.Length - 1).
        sb = "(" & CallingArgument(0).ToTargetLanguage("") & ".Length - 1)"
        Return sb

    End Function
End Class
