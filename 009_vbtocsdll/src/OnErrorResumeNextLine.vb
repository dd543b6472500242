' Recognises both "Resume Next" and "On Error Resume Next" as one line type. The line is never
' counted as significant, and conversion always yields a comment stating that it cannot be
' converted to TargetLanguageName. An On_Error_Resume_Next problem is recorded with no substituted
' text.
Option Explicit On 

Public NotInheritable Class OnErrorResumeNextLine
    Inherits OnErrorLine

    '-------- reserved constructors --------------------------------------------
    Public Sub New()
    End Sub

    '-------- UndefinedLine copy constructor -----------------------------------
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    '-------- Determine if a ul matches an instance of this logical line class -
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' Fewer than two tokens can match neither form, so the line is rejected before any
            ' token is read.
            If u.LogicalTokenCount < 2 Then
                Return False
            End If
            ' A bare "Resume Next" is caught here, so this class also handles it, not only the On
            ' Error form.
            If u.FirstLogicalToken.IsResumeToken() _
                AndAlso u.SecondLogicalToken.IsNextToken Then
                Return True
            End If
            ' The On Error form needs at least four tokens. Trailing tokens are not rejected,
            ' because the count is checked with "<" rather than "<>".
            If u.LogicalTokenCount < 4 Then
                Return False
            End If
            If u.FirstLogicalToken.IsOnToken() _
                AndAlso u.SecondLogicalToken.IsErrorToken() _
                AndAlso u.ThirdLogicalToken.IsResumeToken() _
                AndAlso u.FourthLogicalToken.IsNextToken() _
                Then
                Return True
            End If
            Return False
        End Get
    End Property
    '-------- IsCodeLine -------------------------------------------------------
    Public Overrides ReadOnly Property IsSignificant() As Boolean
        Get
            ' This is always False, whichever form matched.
            Return False
        End Get
    End Property

    '-------- ToTargetLanguage -------------------------------------------------
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' The output is a fixed comment line that names TargetLanguageName, and the qualifier is
        ' ignored.
        Return "//On Error Resume Next  - Cannot Convert to " & TargetLanguageName
    End Function
    '-------- VBCodeProblems ---------------------------------------------------
    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()
        InsertLineProblem(Me, ProblemTypes.On_Error_Resume_Next, "")
    End Sub
End Class
