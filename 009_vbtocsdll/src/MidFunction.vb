Option Strict Off
Public Class MidFunction
    Inherits BuiltInStatement

    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
        Try
            AllTokens = tc
            Me.StartPos = startPos

            If Not IsStatementNamed("Mid") Then Return False
            ' Only Mid with two or three arguments is matched; any other count is left
            ' unconverted.
            If NbrCallingArguments <> 2 And NbrCallingArguments <> 3 Then Return False

            If CallingArgument(0).Token(0).IsStringType = False Then Return False

            ParseExpression()
            ParseEndingPos()
            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Mid counts from 1 and Substring from 0, so one is subtracted. A literal is folded, and the
    ''' start is held to the string's length, so Mid(s, n) gives s.Substring(Math.Min(n - 1,
    ''' s.Length)): "" when n is past the end, as in VB.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim text As String = CallingArgument(0).ToTargetLanguage
        Dim s As String = text & ".Substring("
        Dim startArg As CallingArgumentTokenCollection = CallingArgument(1)
        Dim start As String
        If startArg.IsIntegerLiteral() Then
            start = startArg.IntegerValue - 1
        Else
            start = startArg.ToTargetLanguage & " - 1"
        End If
        start = "Math.Min(" & start & ", " & text & ".Length)"
        s = s & start
        ' The optional third argument becomes Substring's length argument, held to what is left of
        ' the string after the start, so a length past the end gives the rest of the string.
        If NbrCallingArguments = 3 Then
            s = s & ", Math.Min(" & CallingArgument(2).ToTargetLanguage & ", " & text & ".Length - " & start & ")"
        End If
        s = s & ")"
        Return s
    End Function

End Class
