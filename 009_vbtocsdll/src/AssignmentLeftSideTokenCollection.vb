''' <summary>
''' Represents an assignment's left-side tokens. MidArguments returns an empty list unless the first
''' logical token is Mid or Mid$ in any case. Otherwise it collects the variable token and the start
''' expression, which runs to the first comma or unmatched closing parenthesis, with nested
''' parentheses counted. When a comma ended the start, it adds the length expression up to the
''' closing parenthesis, giving two or three token collections. ToTargetLanguage drops a trailing
''' "()" when the trimmed text exceeds two characters and rewrites a leading "MyBase."; e.g.
''' MyBase.Text() becomes TargetMyBaseKeyword plus ".Text".
''' </summary>
Public NotInheritable Class AssignmentLeftSideTokenCollection
    Inherits StatementTokenCollection

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

    Public Function MidArguments() As ArrayList
        Dim ta As ArrayList = New ArrayList 'Should add three token collections: The var, the start and the length
        If FirstLogicalToken.Value.ToUpper() <> "MID" AndAlso FirstLogicalToken.Value.ToUpper <> "MID$" Then Return ta
        ta.Add(New TokenCollection(Me, 2, 2)) 'The var
        Dim length As Integer = 0
        Dim t As Token = FifthLogicalToken
        Dim parenLevel As Integer = 0
        Dim endLocated As Boolean = False
        While parenLevel <> 0 OrElse Not t.IsCommaToken
            length += 1
            t = t.NextLogicalToken
            If t Is Nothing Then Exit While
            If t.IsLeftParenToken Then parenLevel += 1
            If t.IsRightParenToken Then
                parenLevel -= 1
                If parenLevel = -1 Then
                    endLocated = True
                    Exit While
                End If
            End If
        End While
        ta.Add(New TokenCollection(Me, 4, 3 + length)) 'The start
        If endLocated Then
            MidArguments = ta
            Exit Function
        End If
        Dim startTlen As Integer = length + 5
        length = startTlen
        t = Contents(startTlen)
        parenLevel = 0
        While parenLevel <> -1 OrElse Not t.IsRightParenToken
            length += 1
            t = t.NextLogicalToken
            If t Is Nothing Then Exit While
            If t.IsLeftParenToken Then parenLevel += 1
            If t.IsRightParenToken Then parenLevel -= 1
        End While
        ta.Add(New TokenCollection(Me, startTlen, length - 1)) 'The length
        MidArguments = ta
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String = MyBase.ToTargetLanguage("")
        If Trim(s).Length > 2 Then
            If Microsoft.VisualBasic.Right(s, 2) = "()" Then
                s = Microsoft.VisualBasic.Left(s, s.Length - 2)
            End If
        End If
        If s Like "MyBase.*" Then
            s = TargetMyBaseKeyword & "." & Microsoft.VisualBasic.Mid(s, 8)
        End If
        ToTargetLanguage = s
    End Function

End Class
