''' <summary>
''' Represents a VB Continue statement. It renders as a C# continue, or as a goto to a label just
''' before the target loop's closing line when the first loop found in ContainingLines is of a
''' different kind. Parse records the loop kind named after Continue, and IsComplexContinue compares
''' it with that first loop line. GenerateLabelIfNecessary sets the label, adding a label line when
''' none exists there. ToTargetLanguage then picks the form; if the label was never set, plain
''' continue is emitted.
''' </summary>
Public Class ContinueLine
    Inherits NonAggregateLogicalLine

    ''' <summary>
    ''' Holds the loop kind named after Continue, or NotSpecified when no For, Do or While token
    ''' appears.
    ''' </summary>
    Private _continueType As ContinueType
    ''' <summary>
    ''' Holds the label name without its trailing colon. An empty or unset value means plain
    ''' continue.
    ''' </summary>
    Private _gotoLabel As String

    Public Sub New()
        MyBase.New()
    End Sub

    Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsContinueLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Stops at the first Do, While or For line in ContainingLines and is complex only when that
    ''' loop's kind differs from _continueType. An unspecified kind or no loop line gives False.
    ''' </summary>
    Public Function IsComplexContinue() As Boolean
        If _continueType = vbtocsdll.ContinueType.NotSpecified Then
            Return False
        End If
        For Each ll As LogicalLine In ContainingLines
            If ll.IsDoLine Then
                If _continueType = ContinueType.Do Then
                    Return False
                Else
                    Return True
                End If
            End If
            If ll.IsWhileLine Then
                If _continueType = ContinueType.While Then
                    Return False
                Else
                    Return True
                End If
            End If
            If ll.IsForLine Then
                If _continueType = ContinueType.For Then
                    Return False
                Else
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    Public Sub GenerateLabelIfNecessary()
        If Not IsComplexContinue() Then
            _gotoLabel = ""
            Return
        End If

        Dim labelName As String, newName As String
        ' Example: ContinueType.For gives "continueFor:". The colon stays on while names are
        ' checked against the labels table.
        labelName = "continue" & _continueType.ToString()
        labelName = Replace(labelName, "[", "")
        labelName = Replace(labelName, "]", "")
        labelName = labelName + ":"

        ' The table starts as a local empty Hashtable. If no named aggregate line is found,
        ' uniqueness is checked only against this empty table.
        Dim labelIndex As Integer, labels As Hashtable = New Hashtable()

        For Each ll As LogicalLine In ContainingLines
            If ll.IsNamedAggregateLogicalLine Then
                labels = CType(ll, NamedAggregrateLogicalLine).Labels
                Exit For
            End If
        Next
        labelIndex = 0
        newName = labelName
        ' Example: if "continueFor:" and "continueFor1:" are taken, this settles on
        ' "continueFor2:".
        While labels.ContainsKey(newName)
            labelIndex += 1
            newName = Left(labelName, labelName.Length - 1) + labelIndex.ToString() + ":"
        End While

        Dim foundLine As AggregateLogicalLine = Nothing

        ' Do loops are matched by their first token, While and For loops by line type. If nothing
        ' matches, foundLine stays Nothing.
        For Each ll As LogicalLine In ContainingLines
            If (ll.FirstLogicalToken.IsDoToken AndAlso _continueType = vbtocsdll.ContinueType.Do) OrElse (ll.IsWhileLine AndAlso _continueType = vbtocsdll.ContinueType.While) OrElse (ll.IsForLine AndAlso _continueType = vbtocsdll.ContinueType.For) Then
                foundLine = ll
                Exit For
            End If
        Next

        ' Scans forward from this statement for the closure line whose StartingLine is the target
        ' loop.
        Dim ll2 As LogicalLine = NextLogicalLine
        Do Until IsNothing(ll2)
            If ll2.IsAggregateClosureLine Then
                If CType(ll2, AggregateClosureLine).StartingLine Is foundLine Then
                    ' An existing label just before the closing line is reused, and its name
                    ' replaces the generated one.
                    If ll2.PreviousSigificantLine.IsLabelLine Then
                        newName = CType(ll2.PreviousSigificantLine, LabelLine).Name.Value
                        Exit Do
                    Else
                        ' Otherwise a label line is added after the line preceding the closure.
                        ' The name is recorded in labels so another Continue picks a different
                        ' name.
                        ll2.PreviousLogicalLine.AddSubsequentLabelLine(newName)
                        labels.Add(newName, newName)
                        Exit Do
                    End If

                End If
            End If
            ll2 = ll2.NextLogicalLine
            ' Scanning stops at the routine's end line, so a closure beyond the current routine is
            ' never used.
            If ll2.IsEndRoutineLine Then
                Exit Do
            End If
        Loop
        ' Drops the colon, so "continueFor2:" becomes "continueFor2". If no closure was found, the
        ' generated name is used without adding a label line.
        _gotoLabel = Left(newName, newName.Length - 1)
    End Sub

    Protected Overrides Function Parse() As Boolean
        _continueType = vbtocsdll.ContinueType.NotSpecified
        ' Later checks override earlier ones, so a line holding both For and While tokens is
        ' treated as While.
        If Tokens.AnyTokenIs(GetType(ForToken)) Then _continueType = vbtocsdll.ContinueType.For
        If Tokens.AnyTokenIs(GetType(DoToken)) Then _continueType = vbtocsdll.ContinueType.Do
        If Tokens.AnyTokenIs(GetType(WhileToken)) Then _continueType = vbtocsdll.ContinueType.While

        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' In VB an unset string compares equal to "", so a statement never passed through
        ' GenerateLabelIfNecessary still emits "continue;".
        If _gotoLabel = "" Then
            Return "continue" & ";"
        Else
            Return "goto " & _gotoLabel & ";"
        End If
    End Function

End Class
