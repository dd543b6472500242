''' <summary>
''' Converts a MsgBox statement to a MessageBox.Show call. Only a MsgBox with one argument, at the
''' start of its line, is matched.
''' </summary>
Public Class MsgBoxFunction
    Inherits BuiltInStatement


#Region "Setting Methods"

    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
        Try

            '---------------------------------------------------------------------------
            '   Set the members
            '---------------------------------------------------------------------------
            AllTokens = tc
            Me.StartPos = startPos

            '---------------------------------------------------------------------------
            '   Check for name model
            '---------------------------------------------------------------------------
            If Not IsStatementNamed("MsgBox") Then Return False

            '---------------------------------------------------------------------------
            '   MsgBox must be the first statement in a line
            '---------------------------------------------------------------------------
            If FirstToken.LogicalLineIndex > 0 Then Return False


            '---------------------------------------------------------------------------
            '   Check for calling arguments. Only the single-argument form is
            '   converted.
            '---------------------------------------------------------------------------
            If NbrCallingArguments <> 1 Then Return False

            '---------------------------------------------------------------------------
            '   If we've come this far, then the statement is valid. Any exception
            '   during parsing will invalidate the parsing of the statement.
            '---------------------------------------------------------------------------

            ParseExpression()
            ParseEndingPos()
            Return True

        Catch ex As Exception
            ' Any failure while parsing counts as no match, so the caller sees the statement as
            ' unmatched rather than as an error.
            Return False
        End Try
    End Function

#End Region

#Region "Conversion Methods"

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        ' Match accepted exactly one argument, so index 0 is the only one, e.g. MsgBox("Hi")
        ' becomes MessageBox.Show("Hi").
        Return "MessageBox.Show(" + Me.CallingArgument(0).ToTargetLanguage + ")"
    End Function

#End Region

End Class
