''' <summary>
''' Splits a line at the first colon that separates statements, giving one or two strings.
''' </summary>
Public NotInheritable Class CompoundLineSplitter
    Inherits LineSplitter

#Region "Constructors"

    Public Sub New(ByVal vbFile As VBFile)
        MyBase.New(vbFile)
    End Sub

#End Region

    ''' <summary>
    ''' Any colon qualifies here; SplitLine decides whether it actually separates statements.
    ''' </summary>
    Protected Overrides Function IsSplitLine(ByVal s As String) As Boolean

        If InStr(s, ":") > 0 Then
            Return True
        Else
            Return False
        End If

    End Function


    Protected Overrides Function SplitLine(ByVal s As String) As ArrayList
        Dim newStrings As ArrayList
        Dim chr() As Char = s.ToCharArray
        Dim instring As Boolean = False
        Dim incomment As Boolean = False
        Dim str As String = Trim(s)

        Dim colonString As String = ""


        For cpos As Integer = 0 To UBound(chr)
            Select Case chr(cpos)

                Case ":"c
                    'don't split if : appears within a quoted string or is associated with
                    'a label
                    If instring OrElse incomment Then
                        Continue For
                    End If

                    ' Only a colon preceded by a space or tab, or at the start, splits. "Start:"
                    ' and "a = 1: b = 2" stay whole.
                    If cpos > 0 Then
                        If chr(cpos - 1) <> " "c AndAlso _
                           chr(cpos - 1) <> vbTab(0) Then
                            Continue For
                        End If
                    End If

                    ' ":=" is a named argument, not a separator.
                    If cpos < UBound(chr) Then
                        If chr(cpos + 1) = "="c Then
                            Continue For
                        End If
                    End If

                    ' The first part keeps the colon: "a = 1 : b = 2" gives "a = 1 :" and "b = 2".
                    str = Trim(Left(s, cpos + 1))
                    colonString = Trim(Right(s, s.Length - cpos - 1))

                    Exit For

                ' An apostrophe outside a string starts a comment, so later colons are ignored.
                Case "'"c
                    If Not instring Then
                        incomment = True
                    End If

                ' "Rem" in any letter case, followed by a space, a tab or the line end, marks the
                ' rest as a comment.
                Case "r"c
                    If cpos + 2 <= UBound(chr) Then
                        If chr(cpos + 1) = "e"c OrElse chr(cpos + 1) = "E"c Then
                            If chr(cpos + 2) = "m"c OrElse chr(cpos + 2) = "M"c Then
                                If cpos + 2 = UBound(chr) Then
                                    incomment = True
                                ElseIf chr(cpos + 3) = " "c OrElse chr(cpos + 3) = vbTab(0) Then
                                    incomment = True
                                End If
                            End If
                        End If
                    End If

                ' Same check as the lowercase case above.
                Case "R"c
                    If cpos + 2 <= UBound(chr) Then
                        If chr(cpos + 1) = "e"c OrElse chr(cpos + 1) = "E"c Then
                            If chr(cpos + 2) = "m"c OrElse chr(cpos + 2) = "M"c Then
                                If cpos + 2 = UBound(chr) Then
                                    incomment = True
                                ElseIf chr(cpos + 3) = " "c OrElse chr(cpos + 3) = vbTab(0) Then
                                    incomment = True
                                End If
                            End If
                        End If
                    End If


                ' A doubled quote inside a string is an escaped quote. It is skipped so it does
                ' not end the string.
                Case """"c

                    If instring Then
                        If cpos < UBound(chr) AndAlso chr(cpos + 1) = """"c Then
                            cpos += 1
                        Else
                            instring = False
                        End If


                    Else
                        instring = True

                    End If

            End Select
        Next


        newStrings = New ArrayList()

        ' With no split, or when the remainder is only a comment, the original untrimmed line is
        ' returned alone.
        If colonString = "" OrElse _
           IsCommentLine(colonString) Then
            newStrings.Add(s)
            Return newStrings
        Else
            newStrings.Add(str)
            newStrings.Add(colonString)
            Return newStrings
        End If


    End Function


    Private Function IsCommentLine(ByVal s As String) As Boolean

        Dim str As String = Trim(s)


        If Left(str, 1) = "'" Then
            Return True

        ElseIf str.Length > 2 AndAlso _
           (Left(str, 3).ToUpper = "REM") AndAlso _
           (str.Length = 3 OrElse str.Chars(3) = " "c OrElse str.Chars(3) = vbTab(0)) Then
            Return True
        Else
            Return False
        End If

    End Function

End Class
