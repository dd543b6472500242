''' <summary>
''' Recognizes a CStr call that has exactly one argument and translates it by appending .ToString()
''' to the converted argument.
''' </summary>
Public Class CStrFunction
    Inherits BuiltInStatement

    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
        ' Any exception raised while matching is treated as no match.
        Try
            AllTokens = tc
            Me.StartPos = startPos
            If Not (IsStatementNamed("CStr")) Then Return False
            If Not (HasOneArgument()) Then Return False
            ParseExpression()
            ParseEndingPos()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim sExpression As String = Expression.ToTargetLanguage
        ' A string argument, or an expression that translates to null, is returned unchanged;
        ' otherwise CStr(x) becomes x.ToString().
        If HasOneStringArgument OrElse sExpression = "null" Then Return sExpression
        Return sExpression & ".ToString()"
    End Function
End Class
