' Holds the condition of an #If or #ElseIf line and rewrites it in C# preprocessor form.
' ToTargetLanguage maps And and Or to && and ||, drops = True, turns = False into a leading !, and
' joins the pieces with spaces. IsComplexConditional flags any token that is not an identifier
' reference, And, Or or Not.
Option Strict On
Option Explicit On 

Public NotInheritable Class ConstantLogicalTokenCollection
    Inherits TokenCollection

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New( _
            ByVal tokenCollection As TokenCollection, _
            ByVal startIndex As Integer, _
            ByVal endIndex As Integer)

        MyBase.New(tokenCollection, startIndex, endIndex)


    End Sub

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        Dim result As New ArrayList
        Dim i As Integer
        Dim s As String
        Dim t As Token

        For i = 0 To ContentsCount - 1
            t = DirectCast(Contents.Item(i), Token)
            ' DEBUG and TRACE are upper-cased whatever their spelling, which gives the C# symbol
            ' names.
            If t.Value.ToUpper = "DEBUG" Then
                result.Add("DEBUG")
            ElseIf t.Value.ToUpper = "TRACE" Then
                result.Add("TRACE")
            ElseIf (t.IsAndToken) Then
                result.Add("&&")
            ElseIf t.IsOrToken Then
                result.Add("||")
            ElseIf i < ContentsCount - 1 AndAlso t.IsEqualsToken Then
                If t.NextLogicalToken.IsTrueToken Then
                    i += 1
                ElseIf t.NextLogicalToken.IsFalseToken Then
                    i += 1
                    result.Insert(result.Count - 1, "!")
                Else
                    ' Any other comparison ends the conversion early and returns only the last
                    ' piece gathered so far.
                    Return CStr(result.Item(result.Count - 1))
                End If
            Else
                result.Add(t.ToTargetLanguage)
            End If
        Next i

        s = ""
        For Each line As String In result
            If s = "" Then
                s = line
            Else
                s &= " " & line
            End If
        Next line

        ' Removes the space that joining put after each !, so ! DEBUG becomes !DEBUG.
        s = Replace(s, "! ", "!")

        Return s

    End Function
    Public Function IsComplexConditional() As Boolean
        Dim t As Token

        For Each t In Contents
            If Not t.IsOrToken AndAlso _
                    Not t.IsIdentifierReferenceToken AndAlso _
                    Not t.IsAndToken AndAlso _
                    Not t.IsNotToken Then
                Return True
            End If
        Next t
        Return False
    End Function
End Class
