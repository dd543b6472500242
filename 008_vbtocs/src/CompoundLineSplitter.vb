''' <summary>
''' Splits a line into at most two statements at the first colon that is outside strings and
''' comments, comes at the start or after a space or tab, and is not part of ":=".
''' </summary>
Public NotInheritable Class CompoundLineSplitter
    Inherits LineSplitter

    Public Sub New(ByVal vbFile As VBFile)
        MyBase.New(vbFile)
    End Sub

    ''' <summary>
    ''' Any colon makes the line a candidate, even one inside a string or comment. SplitLine may
    ''' still return the line unsplit.
    ''' </summary>
    Protected Overrides Function IsSplitLine(ByVal s As String) As Boolean
        If InStr(s, ":") > 0 Then
            Return Not (False) ' True 
        End If
        'Not a compound line, just return False
        Return False
    End Function

    Protected Overrides Function SplitLine(ByVal s As String) As ArrayList
        Dim sChars() As Char = s.ToCharArray
        Dim i As Integer
        Dim c As Char
        Dim bInString As Boolean = False
        Dim bInComment As Boolean = False
        Dim firstCmdString As String
        Dim secondCmdString As String = ""
        firstCmdString = Trim(s)

        ' String and comment state is tracked during the scan, so colons inside literals or after
        ' ' or Rem are not split points.
        For i = 0 To UBound(sChars)
            c = sChars(i)
            Select Case c
                Case ":"c
                    If Not bInString AndAlso Not bInComment Then
                        'Only split on unescaped ":"
                        'Only split on ":" not preceded by a non-space 
                        'character
                        If i > 0 Then
                            If sChars(i - 1) <> " "c AndAlso sChars(i - 1) <> ControlChars.Tab Then
                                Continue For
                            End If
                        End If
                        'Don't split on ":="
                        If i < UBound(sChars) Then
                            If sChars(i + 1) = "="c Then
                                Continue For
                            End If
                        End If
                        ' The first part keeps the colon. For "a = 1 : b = 2" the colon is at
                        ' index 6, giving "a = 1 :" and "b = 2".
                        firstCmdString = Trim(Left(s, i + 1))
                        secondCmdString = Trim(Right(s, s.Length - i - 1))
                        ' Only the first split point is used; any further colons stay in the
                        ' second part.
                        Exit For
                    End If
                Case "'"c
                    If Not bInString Then
                        bInComment = True
                    End If
                ' Matches r, then e or E, then m or M, followed by a space, a tab or the end of
                ' the line. The "R" case below is the same test.
                Case "r"c
                    If i + 2 <= UBound(sChars) Then
                        If sChars(i + 1) = "e"c OrElse sChars(i + 1) = "E"c Then
                            If sChars(i + 2) = "m"c OrElse sChars(i + 2) = "M"c Then
                                If i + 2 = UBound(sChars) Then
                                    bInComment = True
                                ElseIf sChars(i + 3) = " "c OrElse sChars(i + 3) = ControlChars.Tab Then
                                    bInComment = True
                                End If
                            End If
                        End If
                    End If
                Case "R"c
                    If i + 2 <= UBound(sChars) Then
                        If sChars(i + 1) = "e"c OrElse sChars(i + 1) = "E"c Then
                            If sChars(i + 2) = "m"c OrElse sChars(i + 2) = "M"c Then
                                If i + 2 = UBound(sChars) Then
                                    bInComment = True
                                ElseIf sChars(i + 3) = " "c OrElse sChars(i + 3) = ControlChars.Tab Then
                                    bInComment = True
                                End If
                            End If
                        End If
                    End If
                Case Chr(34)
                    If bInString Then
                        If i < UBound(sChars) Then
                            If sChars(i + 1) = Chr(34) Then
                                'If two double quotes in a string, then 
                                '   it is an escaped double quote char
                                i = i + 1 'Skip over the second double quote
                            Else
                                bInString = False
                            End If
                        Else
                            bInString = False
                        End If
                    Else
                        bInString = True
                    End If
            End Select
        Next

        Dim cmdStrings As ArrayList = New ArrayList

        'If the second command is a comment,  don't split the line
        If secondCmdString = "" OrElse IsCommentLine(secondCmdString) Then
            cmdStrings.Add(s)
            Return cmdStrings
        End If

        cmdStrings.Add(firstCmdString)
        cmdStrings.Add(secondCmdString)

        Return cmdStrings
    End Function

    ''' <summary>
    ''' True when the trimmed text starts with ' or with REM in any letter case.
    ''' </summary>
    Private Function IsCommentLine(ByVal s As String) As Boolean
        'Trim spaces
        Dim sTrim As String = Trim(s)
        'Look for comment ' char
        If Left(sTrim, 1) = "'" Then
            Return Not (False) 'True
        End If

        'Look for comment REM or Rem or rem statement
        If sTrim.Length > 2 Then
            If Left(sTrim, 3).ToUpper = "REM" Then
                Return Not (False) 'True
            End If
        End If

        Return False
    End Function
End Class
