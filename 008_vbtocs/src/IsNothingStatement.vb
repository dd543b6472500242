''' <summary>
''' Converts an IsNothing(expr) call into a null comparison. Match collects the tokens between the
''' opening parenthesis and its closing partner into Expression. ToTargetLanguage then wraps them as
''' "(expr == null)".
''' </summary>
Public NotInheritable Class IsNothingStatement
    Inherits BuiltInStatement
    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean

        Dim i As Integer
        Dim parenCount As Integer
        Dim sc As Token

        If Not (CType(tc.Contents(startPos), Token).IsIsNothingToken) Then Return False
        ' This check guarantees that both startPos and startPos + 1 exist, which means IsNothing
        ' and a following token.
        If Not (tc.ContentsCount >= startPos + 2) Then Return False
        If Not (CType(tc.Contents(startPos + 1), Token).IsLeftParenToken) Then Return False
        parenCount = 0
        Expression = New StatementTokenCollection()
        'Notice startPos + 2 leaves out the begin paren
        For i = startPos + 2 To tc.ContentsCount - 1
            sc = tc.Contents(i)
            ' parenCount tracks nesting inside the argument, so "IsNothing(f(x))" keeps "f(x)"
            ' whole and stops only at the outer close, where the count drops to -1.
            If sc.IsLeftParenToken Then parenCount = parenCount + 1
            If sc.IsRightParenToken Then parenCount = parenCount - 1
            'Stop at the right paren that closes the begin paren
            If sc.IsRightParenToken AndAlso parenCount = -1 Then
                Exit For
            End If
            Expression.Add(sc)
        Next
        ' An empty argument, as in "IsNothing()", is rejected. EndingPos is the closing paren's
        ' index, or ContentsCount when the tokens run out first.
        If Expression.ContentsCount = 0 Then Return False
        EndingPos = i
        Return True
    End Function
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "(" & Expression.ToTargetLanguage & " == null)"
    End Function
End Class
