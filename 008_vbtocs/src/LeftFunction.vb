''' <summary>
''' Converts Left(s, n) into a Substring call whose length is capped at the string's length.
''' </summary>
Public Class LeftFunction
    Inherits BuiltInStatement
    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
        Try
            AllTokens = tc
            Me.StartPos = startPos
            If Not (IsStatementNamed("Left")) Then
                Return False
            End If
            If NbrCallingArguments() <> 2 Then
                Return False
            End If
            ' Only the first token of the first argument is tested for a string type. Calls that
            ' fail any check, or throw while checking, return False and stay unconverted.
            If Not CallingArgument(0).Token(0).IsStringType Then
                Return False
            End If
            ParseExpression()
            ParseEndingPos()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim str As String
        ' Math.Min keeps Substring from throwing when n exceeds the length, so Left("abc", 5)
        ' takes Substring(0, 3) at run time. The first argument's text appears twice in the
        ' output.
        str = CallingArgument(0).ToTargetLanguage & ".Substring(0, Math.Min(" & CallingArgument(1).ToTargetLanguage & ", " & CallingArgument(0).ToTargetLanguage & ".Length))"
        Return str
    End Function
End Class
