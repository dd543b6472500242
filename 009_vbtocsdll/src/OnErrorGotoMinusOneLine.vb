' Handles "On Error GoTo -1". Match picks it out by the fourth token's text, and ToTargetLanguage
' emits a ProjectData.ClearProjectError call and flags the file so that compiler services are
' included. A fixed On_Error_Goto_1 problem is also recorded for each such line.
Option Explicit On 

Public NotInheritable Class OnErrorGotoMinusOneLine
    Inherits OnErrorGotoLine

    '-------- reserved constructors --------------------------------------------
    Public Sub New()
    End Sub

    '-------- UndefinedLine copy constructor -----------------------------------
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.new(ul)
    End Sub

    '-------- Determine if a ul matches an instance of this logical line class -
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount <> 4 Then
                Return False
            End If
            If u.FirstLogicalToken.IsOnToken() _
                AndAlso u.SecondLogicalToken.IsErrorToken() _
                AndAlso u.ThirdLogicalToken.IsGotoToken() _
                AndAlso (u.FourthLogicalToken.Value = "-1") Then
                Return True
            End If
            Return False
        End Get
    End Property
    '---------------------------------------------------------------------------
    '-------- ToTargetLanguage -------------------------------------------------
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' The flag is set as a side effect every time the line is converted, because the emitted
        ' call uses ProjectData from the Visual Basic compiler services.
        File.NeedsCompilerServices = True
        Return "ProjectData.ClearProjectError();"
    End Function
    '---------------------------------------------------------------------------
    '-------- VBCodeProblems ---------------------------------------------------
    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()
        ' No substitution text is passed, so the problem uses its description as it stands.
        InsertLineProblem(Me, ProblemTypes.On_Error_Goto_1, "")
    End Sub
End Class
