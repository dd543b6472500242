''' <summary>
''' Handles Resume Next lines. Match accepts a line whose first two tokens are Resume Next, or whose
''' first four are On Error Resume Next, and extra tokens after those are allowed. The line is never
''' significant. It is written as a comment saying it cannot be converted to the target language,
''' and an On_Error_Resume_Next problem is recorded.
''' </summary>
Public NotInheritable Class OnErrorResumeNextLine
    Inherits OnErrorLine

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.new(ul)
    End Sub

    Public Overloads Shared ReadOnly Property Match(
     ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 2 Then Return False
            If u.FirstLogicalToken.IsResumeToken() AndAlso _
            u.SecondLogicalToken.IsNextToken Then
                Return True
            End If

            If u.LogicalTokenCount < 4 Then Return False
            If u.FirstLogicalToken.IsOnToken AndAlso _
            u.SecondLogicalToken.IsErrorToken AndAlso _
            u.ThirdLogicalToken.IsResumeToken AndAlso _
            u.FourthLogicalToken.IsNextToken Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property IsSignificant() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(
    Optional ByVal qualifier As String = "") As String
        Return "//On Error Resume Next  - Cannot Convert to " & TargetLanguageName()
    End Function

    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()
        InsertLineProblem(Me, ProblemTypes.On_Error_Resume_Next, "")
    End Sub

End Class
