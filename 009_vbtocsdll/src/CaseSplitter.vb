Imports System.Collections
' ************************************************************************************
' CaseSplitter
' ************************************************************************************
Public NotInheritable Class CaseSplitter
    Inherits LineSplitter
    Public Sub New(ByVal vbFile As VBFile)
        MyBase.New(vbFile)
    End Sub
    ''' <summary>
    ''' Any line whose first four non-blank characters are CASE, in any letter case, is offered for
    ''' splitting. SplitLine must therefore return other lines unchanged.
    ''' </summary>
    Protected Overrides Function IsSplitLine(ByVal s As String) As Boolean
        Dim s1 As String = LTrim(s)
        If s1.Length < 4 Then
            Return False
        End If
        If Left(s1, 4).ToUpper() <> "CASE" Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Splits "Case x : action" at the first colon that is outside a string literal and follows a
    ''' space or tab, or starts the line. Example: "Case 1 : y = 2" gives "Case 1 :" and "y = 2".
    ''' </summary>
    Protected Overrides Function SplitLine(ByVal s As String) As ArrayList
        Dim chars() As Char = s.ToCharArray()
        Dim inString As Boolean = False, ar As ArrayList, firstHalf As String, secondHalf As String, done As Boolean
        firstHalf = Trim(s)
        secondHalf = ""
        For i As Integer = 0 To UBound(chars)
            Select Case chars(i)
                Case ":"c
                    'if in a string, we do not do anything
                    If inString Then
                        Continue For
                    End If
                    'if i>0 and chars(i-1) is not a space or a tab, then we do not do anything
                    If i > 0 AndAlso chars(i - 1) <> " "c AndAlso chars(i - 1) <> vbTab.Chars(0) Then
                        Continue For
                    End If
                    'the format is case x:action
                    firstHalf = Trim(Microsoft.VisualBasic.Left(s, i + 1))
                    secondHalf = Trim(Microsoft.VisualBasic.Right(s, s.Length - i - 1))
                    done = True
                Case """"c
                    If inString Then
                        ' In VB a doubled quote inside a string is an escaped quote, so it must
                        ' not end the string.
                        If i < UBound(chars) AndAlso chars(i + 1) = """" Then
                            'two sets of double quotes means that is an escaped double quotes
                            i += 1
                        Else
                            inString = False
                        End If
                    Else
                        inString = True
                    End If
            End Select
            If done Then
                Exit For
            End If
        Next
        ar = New ArrayList()
        ' With nothing after the colon, or only a comment after it, the line is returned as one
        ' unchanged entry.
        If secondHalf = "" OrElse IsCommentLine(secondHalf) Then
            ar.Add(s)
            Return ar
        End If
        ar.Add(firstHalf)
        ar.Add(secondHalf)
        Return ar
    End Function
    ''' <summary>
    ''' A line counts as a comment when it starts with an apostrophe or, in any letter case, with
    ''' REM followed by a space, a tab or the end of the line.
    ''' </summary>
    Private Function IsCommentLine(ByVal s As String) As Boolean
        Dim s1 As String = Trim(s)
        If Left(s1, 1) = "'" Then
            Return True
        End If
        If s1.Length > 2 AndAlso Left(s1, 3).ToUpper = "REM" AndAlso (s1.Length = 3 OrElse s1.Chars(3) = " "c OrElse s1.Chars(3) = vbTab.Chars(0)) Then
            Return True
        End If
        Return False
    End Function
End Class
