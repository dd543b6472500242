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
    ''' Mid counts from 1 and Substring from 0, so one is subtracted. A literal is folded, so Mid(s,
    ''' 3, 2) gives s.Substring(2, 2). Otherwise Mid(s, n) gives s.Substring(n - 1).
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String = CallingArgument(0).ToTargetLanguage & ".Substring("
        Dim startArg As CallingArgumentTokenCollection = CallingArgument(1)
        If startArg.IsIntegerLiteral() Then
            s = s & startArg.IntegerValue - 1
        Else
            s = s & startArg.ToTargetLanguage & " - 1"
        End If
        ' The optional third argument becomes Substring's length argument unchanged.
        If NbrCallingArguments = 3 Then
            s = s & ", " & CallingArgument(2).ToTargetLanguage
        End If
        s = s & ")"
        Return s
    End Function

End Class
