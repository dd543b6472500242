''' <summary>
''' Recognises a MsgBox call that starts its logical line and has exactly one argument, and rewrites
''' it as MessageBox.Show. Match stores the token collection and start position before checking, and
''' any exception during parsing counts as no match. ToTargetLanguage reads the argument that Match
''' parsed.
''' </summary>
Public Class MsgBoxFunction
    Inherits BuiltInStatement

    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
        Try
            Me.AllTokens = tc
            Me.StartPos = startPos
            If Not IsStatementNamed("MsgBox") Then Return False
            If FirstToken().LogicalLineIndex > 0 Then Return False
            If NbrCallingArguments() <> 1 Then Return False
            ParseExpression()
            ParseEndingPos()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim result As String = "MessageBox.Show(" & CallingArgument(0).ToTargetLanguage("") & ")"
        Return result
    End Function
End Class
