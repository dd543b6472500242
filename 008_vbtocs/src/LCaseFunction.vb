''' <summary>
''' Converts an LCase call into a ToLower() call on its converted Expression.
''' </summary>
Public Class LCaseFunction
    Inherits BuiltInStatement
    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
        Try
            AllTokens = tc
            Me.StartPos = startPos
            If Not (IsStatementNamed("LCase")) Then
                Return False
            End If
            ' Calls without a single string argument are rejected; any exception while checking
            ' also makes Match return False.
            If Not HasOneStringArgument() Then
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
        ' The output is the converted Expression followed by ".ToLower()", so an Expression
        ' converting to name gives name.ToLower().
        str = Expression.ToTargetLanguage & ".ToLower()"
        Return str
    End Function
End Class
