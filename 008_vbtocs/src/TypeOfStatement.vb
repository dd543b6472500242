' Recognizes a TypeOf ... Is ... test in a token collection and renders it for the target
' language. Match collects the tokens after TypeOf into Expression until it reaches Is, takes the
' single token after Is as TypeToken, and records EndingPos at that token. ToTargetLanguage joins
' the converted expression and type with TargetIs for C#, or with instanceof for any other target.
Option Strict On
Option Explicit On

Public NotInheritable Class TypeOfStatement
    Inherits BuiltInStatement

    Private m_TypeToken As Token

    Public Sub New()
        MyBase.new()
    End Sub

    Public Property TypeToken() As Token

        Get

            Return m_TypeToken

        End Get

        Set(ByVal Value As Token)

            m_TypeToken = Value

        End Set

    End Property


    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
        Dim t As Token = tc.Token(startPos)

        If Not t.IsTypeOfToken Then Return False
        ' Fewer than three tokens counted from startPos cannot hold a TypeOf test.
        If tc.ContentsCount < startPos + 3 Then Return False

        Expression = New StatementTokenCollection
        ' Gather the expression
        For i2 As Integer = startPos + 1 To tc.ContentsCount - 1
            Dim t2 As Token = tc.Token(i2)

            If t2.IsIsToken Then
                m_TypeToken = tc.Token(i2 + 1)
                EndingPos = i2 + 1
                Return True
            End If

            Expression.Add(t2)

        Next

        ' No Is token was found, so this is not a TypeOf test.
        Return False

    End Function


    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        If TargetLanguage = ModMain.TargetLanguageType.CSharp Then
            Return Expression.ToTargetLanguage("") & " " & TargetIs & " " & TypeToken.ToTargetLanguage("")
        Else
            Return Expression.ToTargetLanguage("") & " instanceof " & TypeToken.ToTargetLanguage("")
        End If

    End Function
End Class
