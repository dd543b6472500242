''' <summary>
''' Rewrites VB Split(text, delimiter) as a call to String.Split on the first argument.
''' </summary>
Public Class SplitFunction
    Inherits BuiltInStatement

    'Split Match
    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean

        ' Any exception while matching counts as no match.
        Try
            AllTokens = tc
            Me.StartPos = startPos

            If Not IsStatementNamed("Split") Then Return False
            ' Only the two-argument form with a string or vbCrLf delimiter matches.
            If NbrCallingArguments() <> 2 Then Return False
            If Not CallingArgument(0).Token(0).IsStringType Then Return False
            If Not CallingArgument(1).Token(0).IsStringType AndAlso Not CallingArgument(1).Token(0).IsVbCrLfToken Then Return False

            ParseExpression()
            ParseEndingPos()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    'Split ToTargetLanguage
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        Dim ca2 As CallingArgumentTokenCollection
        Dim ca2Spec As String
        ca2 = CallingArgument(1)

        ca2Spec = ""
        If ca2.ContentsCount = 1 Then
            If ca2.Token(0).IsStringToken Then
                Dim st As StringToken
                st = CType(ca2.Token(0), StringToken)
                ' A one-character literal becomes a char literal, so "," gives ','. A backslash or a
                ' quote is escaped so it stays a valid C# char.
                If st.Value.Length = 1 Then
                    ca2Spec = "'" & st.Value & "'"
                    ca2Spec = ca2Spec.Replace("\", "\\") 'C#-specific: replace backslashes with double-backslash.
                    If st.Value = "'" Then ca2Spec = "'\''" 'A quote is escaped too.
                End If
            ElseIf ca2.Token(0).IsVbCrLfToken Then
                ' vbCrLf is emitted as '\n', so the text splits on the line feed alone.
                ca2Spec = "'\n'"
            End If
        End If

        If ca2Spec = "" Then
            ' Other delimiters use only their first character, so ", " splits on ','.
            ca2Spec = ca2.ToTargetLanguage & ".ToCharArray()[0]"
        End If

        Return CallingArgument(0).ToTargetLanguage & ".Split(" & ca2Spec & ")"
    End Function
End Class
