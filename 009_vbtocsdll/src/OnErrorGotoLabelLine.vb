' Handles "On Error GoTo label" lines. Match accepts four-token lines whose target is neither "0"
' nor "-1", and Parse stores the fourth token as the label reference. CanConvertToTargetLanguage
' requires this to be the routine's only such line, with a matching label line later in the same
' parent block. When those checks pass it marks that label line as the target. IsSignificant and
' ToTargetLanguage both run that check, so a try block opening is emitted only when it passes, and
' a comment line is emitted otherwise.
Option Explicit On 

Public NotInheritable Class OnErrorGotoLabelLine
    Inherits OnErrorGotoLine

    ''' <summary>
    ''' Filled only by Parse, and read by the label search and by both output paths.
    ''' </summary>
    Private m_Label As IdentifierReferenceToken

    '-------- reserved constructors --------------------------------------------
    Public Sub New()
    End Sub

    '-------- UndefinedLine copy constructor -----------------------------------
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    '-------- components -------------------------------------------------------
    Public Property Label() As IdentifierReferenceToken
        Get
            Return m_Label
        End Get
        Set(ByVal Value As IdentifierReferenceToken)
            m_Label = Value
        End Set
    End Property

    '-------- Identification properties ----------------------------------------
    Public Overrides Function IsOnErrorGotoLabelLine() As Boolean
        Return True
    End Function
    '-------- Determine if a ul matches an instance of this logical line class -
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' "On Error GoTo Handler" matches, but "On Error GoTo 0" and "On Error GoTo -1" do
            ' not, which leaves those lines to the zero and minus-one classes. The fourth token's
            ' text is compared exactly.
            If u.LogicalTokenCount <> 4 Then
                Return False
            End If
            If u.FirstLogicalToken.IsOnToken() _
                AndAlso u.SecondLogicalToken.IsErrorToken() _
                AndAlso u.ThirdLogicalToken.IsGotoToken() _
                AndAlso (u.FourthLogicalToken.Value <> "0") _
                AndAlso (u.FourthLogicalToken.Value <> "-1") Then
                Return True
            End If
            Return False
        End Get
    End Property

    '-------- Parsing methods --------------------------------------------------
    Protected Overrides Function Parse() As Boolean
        ' The fourth token is wrapped as an identifier reference. The line's token count was
        ' already fixed at four by Match.
        Label = New IdentifierReferenceToken(FourthLogicalToken)
        Return True
    End Function

    '-------- IsCodeLine -------------------------------------------------------
    Public Overrides ReadOnly Property IsSignificant() As Boolean
        Get
            ' Calling CanConvertToTargetLanguage here also marks the found label line as the
            ' target, so the mark can be set before any output is produced.
            If CanConvertToTargetLanguage() Then
                Return True
            End If
            Return False
        End Get
    End Property
    ''' <summary>
    ''' The four checks run in order, and the first one that fails returns False with no mark set.
    ''' The mark is set only after all four checks pass.
    ''' </summary>
    Private Function CanConvertToTargetLanguage() As Boolean
        Dim r As RoutineLineAbstract = ContainingRoutineLine
        Dim LabelLines As System.Collections.ArrayList = r.OnErrorGotoLabelLines
        '------ check #1: Only one OnErrorGotoLabeLine in this routine
        If LabelLines.Count <> 1 Then
            Return False
        End If
        '------ check #2: The target label exists in this routine
        Dim FoundLabelLine As LabelLine = Nothing
        Dim ll As LabelLine
        For Each ll In r.LabelLines
            ' Label lines keep their trailing colon, so "Handler" is compared as "HANDLER:"
            ' against the upper-cased name, which makes the match case-insensitive. Only the first
            ' matching label is used.
            If ll.Name.Value.ToUpper = (Label.Value.ToUpper & ":") Then
                FoundLabelLine = ll
                Exit For
            End If
        Next
        If IsNothing(FoundLabelLine) Then
            Return False
        End If
        '------ check #3: The OnErrorGotoLabeLine must come before the labelLine
        If LineNumber > FoundLabelLine.LineNumber Then
            Return False
        End If
        '------ check #4: The OnErrorGotoLabeLine and LabelLine must be in the same
        '------ scope.
        If Me.Parent IsNot FoundLabelLine.Parent Then
            Return False
        End If
        FoundLabelLine.TargetOfOnErrorGoto = True
        Return True
    End Function
    '-------- ToTargetLanguage -------------------------------------------------
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' This emits only the opening of the try block, across two lines.
        If CanConvertToTargetLanguage() Then
            Return "try" & vbCrLf & "{"
        End If
        ' If any check fails, the statement is kept as a comment that names the label and
        ' TargetLanguageName.
        Return "//On Error Goto " & Label.ToTargetLanguage("") & " - Cannot Convert to " & TargetLanguageName
    End Function
    '-------- VBCodeProblems ---------------------------------------------------
    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()
        ' The base problems are added first, then an On_Error_Goto_Label problem whose long
        ' description has the label text substituted into it.
        InsertLineProblem(Me, ProblemTypes.On_Error_Goto_Label, SubstituteLongDescription(ProblemTypes.On_Error_Goto_Label, Label.Value))
    End Sub
End Class
