''' <summary>
''' Rewrites a VBFile's line list so that lines continued with "_" are joined and lines holding
''' several statements are split. While doing so it keeps OriginalLineNbr mapping each new line
''' number to a source line. Subclasses supply IsSplitLine and SplitLine; SplitLines runs them over
''' VBFile.Lines and replaces the whole list at the end.
''' </summary>
Public MustInherit Class LineSplitter
    Inherits VBConverterObject
    Private m_VbFile As VBFile
    Protected MustOverride Function SplitLine(ByVal s As String) As ArrayList
    Protected MustOverride Function IsSplitLine(ByVal s As String) As Boolean
    Protected Sub New(ByVal vbFile As VBFile)
        MyBase.New()
        Me.VBFile = vbFile
    End Sub
    Protected Property VBFile() As VBFile
        Get
            Return m_VbFile
        End Get
        Set(ByVal Value As VBFile)
            m_VbFile = Value
        End Set
    End Property
    Public Sub SplitLines()
        Dim newLineColl As New ArrayList
        Dim newLineCount As Integer
        Dim lineString As String = ""
        Dim symLineCount As Integer
        Dim converted As Boolean = False
        ' A non-empty map means line numbers were recorded by an earlier pass, so this pass shifts
        ' existing entries instead of recording physical line numbers.
        If Me.VBFile.OriginalLineNbr.Count > 0 Then converted = True
        For Each line As String In VBFile.Lines
            symLineCount = symLineCount + 1
            lineString = lineString & line
            If IsContinuationLine(line) Then
                ' Removes the trailing underscore and keeps accumulating. For example, "a = 1 + _"
                ' becomes "a = 1 + " and the next physical line is appended; any spaces after the
                ' underscore are dropped with it.
                lineString = Left(lineString, RTrim(lineString).Length - 1)
            ElseIf Not IsSplitLine(lineString) Then
                newLineCount = newLineCount + 1
                newLineColl.Add(lineString)
                ' On a first pass, each joined line maps to the last physical line that formed it.
                If Not converted Then Me.VBFile.OriginalLineNbr.Add(newLineCount, symLineCount)
                lineString = ""
            Else
                Dim splitarray As ArrayList = SplitLine(lineString)
                Dim origNbr As Object = Nothing
                If converted Then
                    Dim newRefs As New Hashtable
                    Dim test As Integer = newLineCount + 1
                    origNbr = Me.VBFile.OriginalLineNbr(test)
                    For y As Integer = test To Me.VBFile.OriginalLineNbr.Count
                        newRefs.Add(y + splitarray.Count - 1, Me.VBFile.OriginalLineNbr(y))
                    Next y
                    Dim q As Integer
                    For Each q In newRefs.Keys
                        If Me.VBFile.OriginalLineNbr.ContainsKey(q) Then
                            Me.VBFile.OriginalLineNbr(q) = newRefs(q)
                        Else
                            Me.VBFile.OriginalLineNbr.Add(q, newRefs(q))
                        End If
                    Next q
                End If
                For Each splitPart As String In splitarray
                    newLineCount = newLineCount + 1
                    newLineColl.Add(splitPart)
                    If converted Then
                        If Me.VBFile.OriginalLineNbr.ContainsKey(newLineCount) Then
                            ' Every part inherits the original line stored for the line being
                            ' split before the entries were shifted.
                            Me.VBFile.OriginalLineNbr(newLineCount) = origNbr
                        Else
                            Me.VBFile.OriginalLineNbr.Add(newLineCount, origNbr)
                        End If
                    Else
                        ' On a first pass, every part of a split line maps to the same physical
                        ' line.
                        Me.VBFile.OriginalLineNbr.Add(newLineCount, symLineCount)
                    End If
                Next splitPart
                lineString = ""
            End If
        Next line
        Me.VBFile.Lines = newLineColl
    End Sub
    ''' <summary>
    ''' Blank lines and comment lines (starting with ' or REM) are never continuations, even if they
    ''' end in an underscore.
    ''' </summary>
    Private Function IsContinuationLine(ByVal s As String) As Boolean
        Dim lS As String = s.Trim
        If lS.Length = 0 Then Return False
        If Left(lS, 1) = "'" OrElse lS.ToUpper Like "REM *" Then Return False
        If Right(lS, 1) = "_" Then Return True
        Return False
    End Function
End Class
