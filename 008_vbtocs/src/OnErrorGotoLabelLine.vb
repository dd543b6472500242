''' <summary>
''' Converts On Error GoTo label, which Match accepts as exactly four tokens On Error GoTo X, with X
''' neither "0" nor "-1". Parse keeps X as Label. The line becomes "try {" only when three things
''' hold: its routine has exactly one such line, a label line in that routine is named like the
''' label plus a colon (case ignored, so Handler matches "handler:"), and that label line comes no
''' earlier and shares this line's parent. That label line is then flagged TargetOfOnErrorGoto.
''' Otherwise a "Cannot Convert" comment is written. IsSignificant and ToTargetLanguage both run
''' this check, and an On_Error_Goto_Label problem is always recorded.
''' </summary>
Public NotInheritable Class OnErrorGotoLabelLine
    Inherits OnErrorGotoLine

    Private m_Label As IdentifierReferenceToken

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.new(ul)
    End Sub

    Public Property Label() As IdentifierReferenceToken
        Get
            Return m_Label
        End Get
        Set(ByVal Value As IdentifierReferenceToken)
            m_Label = Value
        End Set
    End Property

    Public Overrides Function IsOnErrorGotoLabelLine() As Boolean
        Return True
    End Function

    Public Overloads Shared ReadOnly Property Match( _
    ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount <> 4 Then Return False
            If u.FirstLogicalToken.IsOnToken() AndAlso _
            u.SecondLogicalToken.IsErrorToken() AndAlso _
            u.ThirdLogicalToken.IsGotoToken() AndAlso _
            u.FourthLogicalToken.Value <> "0" AndAlso _
            u.FourthLogicalToken.Value <> "-1" Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        Label = New IdentifierReferenceToken(FourthLogicalToken)
        Return True
    End Function

    Public Overrides ReadOnly Property IsSignificant() As Boolean
        Get
            If CanConvertToTargetLanguage() Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Private Function CanConvertToTargetLanguage() As Boolean
        Dim candidate As LabelLine
        Dim target As LabelLine
        Dim gotoLines As ArrayList
        Dim routine As RoutineLineAbstract = ContainingRoutineLine

        gotoLines = routine.OnErrorGotoLabelLines()

        If gotoLines.Count <> 1 Then Return False

        target = Nothing

        For Each candidate In routine.LabelLines()
            If candidate.Name.Value.ToUpper() = Label.Value.ToUpper() & ":" Then
                target = candidate
                Exit For
            End If
        Next

        If IsNothing(target) Then Return False

        If LineNumber > target.LineNumber Then Return False

        If Not Parent Is target.Parent Then Return False

        target.TargetOfOnErrorGoto = True

        Return True
    End Function

    Public Overrides Function ToTargetLanguage( _
    Optional ByVal qualifier As String = "") As String
        If CanConvertToTargetLanguage() Then
            Return "try" & vbCrLf & "{"
        End If

        Return "//On Error Goto " & Label.ToTargetLanguage("") & " - Cannot Convert to " & TargetLanguageName
    End Function

    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()
        InsertLineProblem(Me, ProblemTypes.On_Error_Goto_Label, SubstituteLongDescription(ProblemTypes.On_Error_Goto_Label, Label.Value))
    End Sub

End Class
