''' <summary>
''' Rebuilds a file's line list. Physical lines ending in "_" are joined into one logical line, and
''' subclasses then decide (IsSplitLine) and perform (SplitLine) splitting it into several lines.
''' While doing so, it keeps VBFile.OriginalLineNbr, a map from each new 1-based line number to a
''' source line number. If the map already has entries from an earlier pass, existing entries are
''' shifted and copied rather than recorded afresh.
''' </summary>
Public MustInherit Class LineSplitter
    Inherits VBConverterObject

#Region "    Member Variables       "

    Private m_VbFile As VBFile

#End Region

#Region "    Constructors           "

    Protected Sub New(ByVal vbFile As VBFile)
        MyBase.new()
        Me.VBFile = vbFile
    End Sub

#End Region

#Region "    Core                   "

    Protected Property VBFile() As VBFile
        Get
            Return m_VbFile
        End Get
        Set(ByVal value As VBFile)
            m_VbFile = value
        End Set
    End Property

    ''' <summary>Rejoin and split lines as desired</summary>
    ''' <remarks></remarks>
    Public Sub SplitLines()
        Dim NewLines As New ArrayList()
        Dim OldLineNbr As Integer
        Dim sOriginalLine As String = ""
        Dim s As String
        Dim LinesFromSingleOriginalLine As ArrayList
        Dim LineNbr As Integer = 0
        Dim ReplacementsForLineNbr As Hashtable
        Dim i As Integer
        Dim CurrentKey As Integer
        Dim CurrentAdditionalLine As String
        Dim OriginalLineWasSplit As Boolean = False
        Dim FirstPieceLineNbr As Integer

        ' A non-empty map means an earlier pass already numbered the lines. Numbers are then
        ' carried forward instead of being taken from OldLineNbr.
        If VBFile.OriginalLineNbr.Count > 0 Then
            OriginalLineWasSplit = True
        End If

        For Each s In VBFile.Lines
            OldLineNbr = OldLineNbr + 1
            sOriginalLine = sOriginalLine & s
            ' RTrim length minus one drops the trailing "_" plus any spaces after it. For example,
            ' "x = 1 + _  " trims to "x = 1 + _" (9 characters) and Left keeps "x = 1 + ".
            If IsContinuationLine(s) Then
                ' If the line continues...
                sOriginalLine = Left(sOriginalLine, RTrim(sOriginalLine).Length - 1)
            Else
                ' The last line in a series of continuation lines...
                ' Check to see if this series of lines should be split
                If IsSplitLine(sOriginalLine) Then
                    ' Split this line
                    LinesFromSingleOriginalLine = SplitLine(sOriginalLine)
                    If OriginalLineWasSplit Then
                        ReplacementsForLineNbr = New Hashtable
                        ' Later entries move up by Count - 1 keys so they stay aligned after the
                        ' extra pieces. For example, 3 pieces at LineNbr 4 move entry 5 to key 7.
                        ' The snapshot is taken before writing, so no key is read after being
                        ' overwritten.
                        For i = LineNbr + 1 To VBFile.OriginalLineNbr.Count
                            ReplacementsForLineNbr.Add(i + LinesFromSingleOriginalLine.Count - 1, VBFile.OriginalLineNbr.Item(i))
                        Next i
                        For Each CurrentKey In ReplacementsForLineNbr.Keys
                            If VBFile.OriginalLineNbr.ContainsKey(CurrentKey) Then
                                VBFile.OriginalLineNbr.Item(CurrentKey) = ReplacementsForLineNbr.Item(CurrentKey)
                            Else
                                VBFile.OriginalLineNbr.Add(CurrentKey, ReplacementsForLineNbr.Item(CurrentKey))
                            End If
                        Next CurrentKey
                    End If
                    FirstPieceLineNbr = LineNbr + 1
                    For Each CurrentAdditionalLine In LinesFromSingleOriginalLine
                        LineNbr += 1
                        NewLines.Add(CurrentAdditionalLine)
                        If OriginalLineWasSplit Then
                            If VBFile.OriginalLineNbr.ContainsKey(LineNbr) Then
                                ' Every piece inherits the number already recorded for the
                                ' current line, found at the first piece's key.
                                VBFile.OriginalLineNbr.Item(LineNbr) = VBFile.OriginalLineNbr.Item(FirstPieceLineNbr)
                            Else
                                VBFile.OriginalLineNbr.Add(LineNbr, VBFile.OriginalLineNbr.Item(FirstPieceLineNbr))
                            End If
                        Else
                            VBFile.OriginalLineNbr.Add(LineNbr, OldLineNbr)
                        End If
                    Next
                    sOriginalLine = ""
                Else
                    ' Do not split this line
                    LineNbr += 1
                    NewLines.Add(sOriginalLine)
                    If OriginalLineWasSplit Then
                        ' keep the previously split line
                    Else
                        VBFile.OriginalLineNbr.Add(LineNbr, OldLineNbr)
                    End If
                    sOriginalLine = ""
                End If
            End If
        Next s

        ' The rebuilt list replaces the file's lines only after the whole loop has finished.
        VBFile.Lines = NewLines
    End Sub

    Private Function IsContinuationLine(ByVal s As String) As Boolean
        ' If the last character in the line is "_", return true
        Dim sTemp As String = s.Trim
        If sTemp.Length = 0 Then Return False
        ' Comment lines never continue: a leading apostrophe, or uppercased text matching "REM *"
        ' with a space after REM. Blank lines never continue either.
        If Left(sTemp, 1) = "'" OrElse sTemp.ToUpper Like "REM *" Then Return False
        If Right(sTemp, 1) = "_" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Subclass contract: IsSplitLine receives the joined logical line and decides whether to split
    ''' it. SplitLine returns the pieces as strings, in order.
    ''' </summary>
    Protected MustOverride Function SplitLine(ByVal s As String) As ArrayList
    Protected MustOverride Function IsSplitLine(ByVal s As String) As Boolean

#End Region
End Class
