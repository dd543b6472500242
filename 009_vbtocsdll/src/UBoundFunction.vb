''' <summary>
''' Converts UBound(a) and UBound(a, 1) into (a.Length - 1); a second argument is accepted only when
''' it renders as 1, and other argument counts do not match.
''' </summary>
Public Class UBoundFunction
    Inherits BuiltInStatement

    Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean

        Try
            Me.AllTokens = tc
            Me.StartPos = startPos
            If Not IsStatementNamed("UBound") Then Return False
            ' The empty branch accepts the two-argument form by falling through to parsing.
            If NbrCallingArguments() = 2 AndAlso CallingArgument(1).ToTargetLanguage = "1" Then
            ElseIf NbrCallingArguments() <> 1 Then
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

        Return "(" + CallingArgument(0).ToTargetLanguage + ".Length - 1)"

    End Function

End Class
