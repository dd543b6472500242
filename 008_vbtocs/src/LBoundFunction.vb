''' <summary>
''' Recognizes LBound calls and always writes them as the constant 0.
''' </summary>
Public Class LBoundFunction
    Inherits BuiltInStatement
    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
        Try
            AllTokens = tc
            Me.StartPos = startPos
            If Not (IsStatementNamed("LBound")) Then
                Return False
            End If
            ' A dimension argument is accepted only when it converts to exactly "1". So LBound(a)
            ' and LBound(a, 1) match, while LBound(a, 2) returns False and stays unconverted.
            If NbrCallingArguments() = 2 Then
                If CallingArgument(1).ToTargetLanguage = "1" Then
                    'everything ok
                Else
                    Return False
                End If
            ElseIf NbrCallingArguments() <> 1 Then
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
        Return "0"
    End Function
End Class
