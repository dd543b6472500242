Imports System.Text

''' <summary>
''' Bound list of an array declaration, such as "(4, 5)", rendered as C# brackets.
''' </summary>
Public NotInheritable Class ArrayDefinitionTokenCollection
    Inherits TokenCollection

    ''' <summary>
    ''' Creates a new, empty TokenCollection object.
    ''' </summary>
    '''
    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Creates a new TokenCollection object from a range of tokens in another
    ''' token collection.
    ''' </summary>
    ''' <param name="tokenCollection">Existing TokenCollection object (the source) that contains the desired tokens.</param>
    ''' <param name="startIndex">Integer containing the index of the first token in the source token collection.</param>
    ''' <param name="endIndex">Integer containing the index of the last token in the source token collection.</param>
    ''' 
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

    ''' <summary>
    ''' Bound values are dropped and only separators and brackets are kept, giving a rank specifier:
    ''' "(4, 5)" becomes "[,]".
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim sb As New StringBuilder()
        Dim s As String
        Dim group As Integer = 0
        For i As Integer = 0 To Me.ContentsCount - 1
            Dim t As Token = Me.Token(i)
            Dim t2 As Token = t.NextLogicalToken

            ' A "0 To" lower bound is skipped. Together with the loop step, this passes over both
            ' the 0 and the To.
            If t2 IsNot Nothing AndAlso t2.IsToToken() AndAlso t.Value.Trim = "0" Then
                i += 1 ' Token 't' was between an open parenth and the keyword "To".  So, skip the "To".
            Else
                s = t.ToTargetLanguage()
                ' Only the outer parentheses and their commas make the rank; a call or an index
                ' inside a bound, as in "(f(a, b))" or "(m(1, 2))", adds nothing.
                Select Case s
                    Case ", "
                        If group = 1 Then sb.Append(s)
                    Case "(", "["
                        group += 1
                        If group = 1 Then sb.Append("[")
                    Case ")", "]"
                        If group = 1 Then sb.Append("]")
                        group -= 1
                    Case " "
                        sb.Append(" ")
                End Select
            End If


        Next
        sb.Replace("[ ]", "[]")
        sb.Replace("[ ", "[")
        sb.Replace(" ]", "]")
        sb.Replace(", ", ",")
        ' In case the array is (0 To -1) or (n To -1)
        sb.Replace("[[]", "[")
        sb.Replace("[[]", "[")
        Return sb.ToString.TrimEnd()
    End Function

    ''' <summary>
    ''' True when any token is more than a comma or a parenthesis, meaning a bound is given and a
    ''' sized array must be created. "()" and "(,)" give False.
    ''' </summary>
    Public Function ShouldGenerateInitialValue() As Boolean
        For Each t As Token In Me.Contents
            Dim tts As String = t.ToTargetLanguage()
            Select Case tts
                Case ", "
                    ' do nothing
                Case "("
                    ' do nothing
                Case ")"
                    ' do nothing
                Case Else
                    Return True
            End Select
        Next
        Return False
    End Function

    ' Increases values by 1
    Public Function InitialValueArrayDefinition() As String
        Dim s As String
        Dim res As String = "["
        Dim str As String = ""
        Dim group As Integer = 0
        For i As Integer = 1 To Contents.Count - 2
            Dim t As Token = DirectCast(Contents(i), Token)
            Dim t2 As Token = t.NextLogicalToken

            If t2 IsNot Nothing AndAlso t2.IsToToken() AndAlso t.Value.Trim = "0" Then
                i += 1 ' Token 't' was between an open parenth and the keyword "To".  So, skip the "To".
            Else
                s = t.ToTargetLanguage()
                Select Case s
                    Case ", "
                        If group = 0 Then
                            res &= AddOneToDef(str)
                            res &= s
                            str = ""
                        Else
                            str &= s
                        End If
                    Case "("
                        group += 1
                        str &= "["
                    Case ")"
                        group -= 1
                        str &= "]"
                    Case "["
                        group += 1
                        str &= s
                    Case "]"
                        group -= 1
                        str &= s
                    Case Else
                        str &= s
                End Select
            End If

        Next
        res &= AddOneToDef(str)
        res &= "]"
        ' Strips redundant outer pairs, so "[[5]]" becomes "[5]".
        While res.Length >= 4 AndAlso Microsoft.VisualBasic.Left(res, 2) = "[[" AndAlso Microsoft.VisualBasic.Right(res, 2) = "]]"

            res = Microsoft.VisualBasic.Mid(res, 2, res.Length - 2)
        End While

        Return res
    End Function

    ''' <summary>
    ''' Numeric text is incremented ("4" gives "5"), other text gets " + 1", and text ending in "["
    ''' is left unchanged. Empty text stays empty.
    ''' </summary>
    Private Function AddOneToDef(ByVal def As String) As String
        If def = "" Then Return ""
        If Microsoft.VisualBasic.Right(def, 1) = "[" Then Return def
        If IsNumeric(def) Then
            Return CStr(CInt(def) + 1)
        Else
            Return def & " + 1"
        End If

    End Function
End Class
