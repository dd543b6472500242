''' <summary>
''' Recognizes a Trim call with exactly one argument whose first token is a string type and renders
''' it as that argument plus .Trim(), so Trim(s) becomes s.Trim(); any exception while matching
''' means no match.
''' </summary>
Public Class TrimFunction
    Inherits BuiltInStatement

    Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean

        Try
            Me.AllTokens = tc
            Me.StartPos = startPos
            If Not IsStatementNamed("Trim") Then
                Return False
            End If
            If NbrCallingArguments() <> 1 Then
                Return False
            End If
            If Not CallingArgument(0).Token(0).IsStringType Then
                Return False
            End If
            ParseExpression()
            ParseEndingPos()
            Return True

        Catch e As Exception
            Return False
        End Try

    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal Qualifier As String = "") As String

        Return CallingArgument(0).ToTargetLanguage() + ".Trim()"

    End Function

End Class
