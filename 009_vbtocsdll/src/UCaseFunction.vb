''' <summary>
''' Converts UCase with one string argument by appending .ToUpper() to the parsed expression; calls
''' failing that check, or throwing while matching, do not match.
''' </summary>
Public Class UCaseFunction
    Inherits BuiltInStatement

    Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean

        Try
            Me.AllTokens = tc
            Me.StartPos = startPos
            If Not IsStatementNamed("UCase") Then Return False
            If Not HasOneStringArgument() Then Return False
            ParseExpression()
            ParseEndingPos()
            Return True

        Catch e As Exception
            Return False
        End Try

    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal Qualifier As String = "") As String

        Return Expression.ToTargetLanguage + ".ToUpper()"

    End Function

End Class
