' Converts a UCase call with a single string argument into a ToUpper() call on the converted
' argument expression, so UCase(s) becomes s.ToUpper(). Any exception while matching makes Match
' return False.
Option Strict On
Option Explicit On

Public Class UCaseFunction
    Inherits BuiltInStatement

    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
        Try

            AllTokens = tc
            Me.StartPos = startPos

            If Not IsStatementNamed("UCase") Then Return False
            If Not HasOneStringArgument() Then Return False

            ParseExpression()

            ParseEndingPos()

            Return True
        Catch
            Return False
        End Try

    End Function


    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        Dim sb As String
        sb = Expression.ToTargetLanguage("") + ".ToUpper()"
        Return sb

    End Function
End Class
