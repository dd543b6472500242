''' <summary>
''' Built-in statement for TypeOf ... Is ...: matching collects the tokens between TypeOf and the
''' first Is as the expression and takes the single token after Is as the type, and rendering joins
''' them with TargetIs for C# or instanceof otherwise.
''' </summary>
Public NotInheritable Class TypeOfStatement
    Inherits BuiltInStatement

    Private m_TypeToken As Token

    Public Property TypeToken() As Token
        Get
            Return m_TypeToken
        End Get
        Set(ByVal Value As Token)
            m_TypeToken = Value
        End Set
    End Property

    Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean

        Dim t As Token = tc.Token(startPos)
        If Not t.IsTypeOfToken Then Return False
        ' At least three tokens from startPos on, TypeOf plus two more, are required before
        ' scanning.
        If tc.ContentsCount < startPos + 3 Then Return False
        Expression = New StatementTokenCollection
        For i As Integer = startPos + 1 To tc.ContentsCount - 1
            t = tc.Token(i)
            If t.IsIsToken Then
                TypeToken = tc.Token(i + 1)
                ' For TypeOf x Is Foo at position 0, Is is at 2, so TypeToken is Foo and EndingPos
                ' is 3.
                Me.EndingPos = i + 1
                Return True
            End If
            Expression.Add(t)
        Next
        ' No Is token after TypeOf means no match.
        Return False

    End Function


    Public Overrides Function ToTargetLanguage(Optional ByVal Qualifier As String = "") As String

        If TargetLanguage = TargetLanguageType.CSharp Then
            Return Expression.ToTargetLanguage + " " + TargetIs + " " + TypeToken.ToTargetLanguage
        Else
            Return Expression.ToTargetLanguage + " " + "instanceof" + " " + TypeToken.ToTargetLanguage
        End If
    End Function

End Class
