''' <summary>
''' Recognizes a Len call that has exactly one string argument, parses that argument as an
''' expression, and converts it to the expression's converted text followed by ".Length".
''' </summary>
Public Class LenFunction
    Inherits BuiltInStatement

    Public Sub New()
        MyBase.New()
    End Sub
    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
        Try
            AllTokens = tc
            Me.StartPos = startPos
            If Not IsStatementNamed("Len") Then Return False
            If Not HasOneStringArgument() Then Return False
            ParseExpression()
            ParseEndingPos()
            Return True
        Catch ex As Exception
            ' Any exception raised while matching counts as no match, not as an error.
            Return False
        End Try
    End Function
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        Return Expression.ToTargetLanguage & ".Length"

    End Function
End Class
