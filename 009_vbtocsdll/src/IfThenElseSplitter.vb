''' <summary>
''' Rewrites single-line If statements into block form. IsSplitLine parses a raw line into a
''' throwaway VBFile and accepts an If/Then line whose last token is not Then. SplitLine emits the
''' header up to Then, the body and a closing End If. It recurses when the body is itself a
''' single-line If, and hands a body with an Else to SplitElseLine, which emits the true part, an
''' Else line and the false part. Lines that do not parse as a simple If/Then come back unchanged as
''' one element.
''' </summary>
Public NotInheritable Class IfThenElseSplitter

    'Detects a single line statement of the form if condition then statement and splits it into several lines of the form:

    '    If condition Then

    '    statement

    '    End If

    Inherits LineSplitter

    Sub New(ByVal vbFile As VBFile)

        MyBase.New(vbFile)

    End Sub

    Protected Overrides Function IsSplitLine(ByVal s As String) As Boolean

        'Determine whether the supplied argument is a line of the form if condition then statement

        Dim f As VBFile
        Dim l As LogicalLine
        Dim pl As PhysicalLine
        Dim stripped As String

        stripped = ModMain.StripWhitespace(s)

        ' A cheap text check for a leading "IF " avoids a full parse for most lines.
        If stripped.Length < 3 Then Return False

        If Left(stripped, 3).ToUpper <> "IF " Then Return False

        ' A fresh VBFile keeps the trial parse out of the real file; the statement is its first
        ' logical line.
        f = New VBFile

        pl = New PhysicalLine(s, 0, f)

        pl.Parse()

        l = CType(f.LogicalLines.Contents(0), LogicalLine)

        If l.IsIfThenLine Then

            ' A trailing Then opens a block If, which needs no splitting; lines that are not
            ' If/Then reach the end and return False.
            If l.LastLogicalToken.IsThenToken Then Return False

            Return True

        End If

    End Function

    Private Function IsEmbeddedElseLine(ByVal s As String) As Boolean

        Dim f As VBFile
        Dim l As LogicalLine
        Dim pl As PhysicalLine
        Dim i As Integer
        Dim t As Token

        f = New VBFile

        pl = New PhysicalLine(s, 0, f)

        pl.Parse()

        l = CType(f.LogicalLines.Contents(0), LogicalLine)

        ' Scanning left to right, an If before any Else means a nested If owns that Else; an Else
        ' not at position 0 counts as embedded.
        For i = 0 To l.Tokens.ContentsCount - 1

            t = CType(l.Tokens(i), Token)

            If t.IsIfToken Then

                Return False

            ElseIf t.IsElseToken AndAlso i <> 0 Then

                Return True

            End If

        Next

    End Function

    Protected Overrides Function SplitLine(ByVal s As String) As ArrayList

        Dim l As LogicalLine
        Dim pl As PhysicalLine
        Dim f As VBFile
        Dim s1 As String
        Dim s2 As String
        Dim thenPos As Integer
        Dim i As Integer

        SplitLine = New ArrayList

        f = New VBFile

        pl = New PhysicalLine(s, 0, f)

        pl.Parse()

        l = CType(f.LogicalLines.Contents(0), LogicalLine)

        If Not l.IsIfThenLine Then
            SplitLine.Add(s)
            Exit Function
        End If

        If Not CType(l, IfThenLine).IsSimpleIfThenLine Then
            SplitLine.Add(s)
            Exit Function
        End If

        ' Tokens are re-rendered with ToVB and joined by single spaces, so original spacing is
        ' lost. Example: If x > 0 Then y = 1 becomes "If x > 0 Then", "y = 1", "End If".
        thenPos = l.Tokens.IndexOfFirstTokenType(GetType(ThenToken))

        s1 = ""

        For i = 0 To thenPos

            s1 = s1 & CType(l.Tokens.Contents(i), Token).ToVB & " "

        Next

        SplitLine.Add(Trim(s1))

        s2 = ""

        For i = thenPos + 1 To l.Tokens.ContentsCount - 1

            s2 = s2 & CType(l.Tokens.Contents(i), Token).ToVB & " "

        Next

        s2 = Trim(s2)

        ' A body that is itself a single-line If is split recursively, giving nested block Ifs,
        ' each with its own End If.
        If IsSplitLine(s2) Then

            SplitLine.AddRange(SplitLine(s2))

        ElseIf IsEmbeddedElseLine(s2) Then

            SplitLine.AddRange(SplitElseLine(s2))

        Else

            SplitLine.Add(s2)

        End If

        SplitLine.Add("End If")

    End Function

    Private Function SplitElseLine(ByVal s As String) As ArrayList

        Dim l As LogicalLine
        Dim pl As PhysicalLine
        Dim f As VBFile
        Dim s1 As String
        Dim s2 As String
        Dim elsePos As Integer
        Dim ifPos As Integer
        Dim i As Integer

        SplitElseLine = New ArrayList

        f = New VBFile

        pl = New PhysicalLine(s, 0, f)

        pl.Parse()

        l = CType(f.LogicalLines.Contents(0), LogicalLine)

        elsePos = l.Tokens.IndexOfFirstTokenType(GetType(ElseToken))

        ifPos = l.Tokens.IndexOfFirstTokenType(GetType(IfToken))

        ' An If before the Else means the Else belongs to a nested If, so the line is kept whole.
        If elsePos = -1 OrElse (ifPos <> -1 AndAlso ifPos < elsePos) Then

            SplitElseLine.Add(s)

            Exit Function

        End If

        s1 = ""

        For i = 0 To elsePos - 1

            s1 = s1 & CType(l.Tokens.Contents(i), Token).ToVB & " "

        Next

        SplitElseLine.Add(Trim(s1))

        SplitElseLine.Add("Else")

        s2 = ""

        For i = elsePos + 1 To l.Tokens.ContentsCount - 1

            s2 = s2 & CType(l.Tokens.Contents(i), Token).ToVB & " "

        Next

        s2 = Trim(s2)

        ' No End If is added here, because the calling SplitLine appends it after this list.
        If IsSplitLine(s2) Then

            SplitElseLine.AddRange(SplitLine(s2))

        Else

            SplitElseLine.Add(s2)

        End If

    End Function

End Class
