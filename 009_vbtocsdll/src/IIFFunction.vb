''' <summary>
''' Recognises a call to IIf with exactly three arguments and rewrites it as a conditional
''' expression. Match records the tokens and start position, rejects any other name or argument
''' count, then parses the arguments and end position; an exception during matching just means no
''' match. ToTargetLanguage reads the parsed arguments, so it needs a successful Match first.
''' </summary>
Public Class IIFFunction

    Inherits BuiltInStatement

    Overrides Function Match(ByVal tc As TokenCollection, ByVal startPosition As Integer) As Boolean

        Try

            AllTokens = tc

            StartPos = startPosition

            If Not IsStatementNamed("IIF") Then Return False

            If NbrCallingArguments() <> 3 Then Return False

            ParseExpression()

            ParseEndingPos()

            Return True

        Catch ex As Exception

        End Try

        Return False

    End Function

    Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        Dim s As String

        ' Arguments containing parentheses get an extra pair, and the whole result is
        ' parenthesised, so IIf(a, b, c) becomes (a ? b : c).
        If CallingArgument(0).ContainsParenthesisToken Then

            s = "(" & CallingArgument(0).ToTargetLanguage & ")"

        Else

            s = CallingArgument(0).ToTargetLanguage
        End If


        s = s & " ? "

        If CallingArgument(1).ContainsParenthesisToken Then

            s = s & "(" & CallingArgument(1).ToTargetLanguage & ")"

        Else

            s = s & CallingArgument(1).ToTargetLanguage

        End If


        s = s & " : "

        If CallingArgument(2).ContainsParenthesisToken Then

            s = s & "(" & CallingArgument(2).ToTargetLanguage & ")"

        Else

            s = s & CallingArgument(2).ToTargetLanguage

        End If


        Return "(" & s & ")"

    End Function

End Class
