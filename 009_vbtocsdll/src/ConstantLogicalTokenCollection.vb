''' <summary>
''' Holds the condition tokens of a #If or #ElseIf line, converts them to a target-language
''' preprocessor condition, and reports whether the condition uses anything beyond identifiers, And,
''' Or and Not.
''' </summary>
Public NotInheritable Class ConstantLogicalTokenCollection
    Inherits TokenCollection

#Region "Constructors"

    Public Sub New()

    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, _
                   ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)

    End Sub

#End Region

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim predefined As New ArrayList
        Dim i As Integer
        Dim token As Token
        Dim b As String

        For i = 0 To Me.ContentsCount - 1
            token = DirectCast(Me.Contents(i), Token)

            ' DEBUG and TRACE are written in upper case whatever their VB casing; And and Or
            ' become && and ||.
            If token.Value.ToUpper = "DEBUG" Then
                predefined.Add("DEBUG")

            ElseIf token.Value.ToUpper = "TRACE" Then
                predefined.Add("TRACE")

            ElseIf token.IsAndToken Then
                predefined.Add("&&")

            ElseIf token.IsOrToken Then
                predefined.Add("||")

            ElseIf i < (Me.ContentsCount - 1) AndAlso token.IsEqualsToken Then

                ' An = True comparison is dropped by skipping the True token. An = False
                ' comparison also skips its token and puts ! before the preceding symbol, so DEBUG
                ' = False gives ! DEBUG, which the later replace turns into !DEBUG.
                If token.NextLogicalToken.IsTrueToken Then
                    i += 1

                ElseIf token.NextLogicalToken.IsFalseToken Then
                    i += 1

                    predefined.Insert(predefined.Count - 1, "!")

                Else
                    'Not predefined symbol
                    'just returns the value of the symbol
                    Return CStr(predefined(predefined.Count - 1))
                End If

            Else
                predefined.Add(token.ToTargetLanguage)

            End If

        Next

        b = ""

        For Each s As String In predefined
            If b = "" Then
                b = s
            Else
                b &= " " & s
            End If
        Next

        b = Replace(b, "! ", "!")


        Return b

    End Function

    Public Function IsComplexConditional() As Boolean
        Dim t As Token

        For Each t In Me.Contents

            ' Any token other than an identifier, And, Or or Not makes the condition complex, so
            ' DEBUG = True counts as complex because of = and True.
            If Not (t.IsOrToken OrElse _
                    t.IsIdentifierReferenceToken OrElse _
                    t.IsAndToken OrElse _
                    t.IsNotToken) Then
                Return True
            End If
        Next

        Return False

    End Function

End Class
