' Line for On Error GoTo 0, matched by exactly four tokens whose last value is "0". It is written
' as a ProjectData.ClearProjectError call, and an On_Error_Goto_0 problem is recorded.
Imports System
Imports System.IO

Public NotInheritable Class OnErrorGotoZeroLine
    Inherits OnErrorGotoLine

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.new(ul)
    End Sub

    Public Overloads Shared ReadOnly Property Match( _
    ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount <> 4 Then Return False
            If u.FirstLogicalToken.IsOnToken() AndAlso _
            u.SecondLogicalToken.IsErrorToken() AndAlso _
            u.ThirdLogicalToken.IsGotoToken() AndAlso _
            u.FourthLogicalToken.Value = "0" Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' NeedsCompilerServices is set because the returned statement refers to ProjectData.
        File.NeedsCompilerServices = True

        Return "ProjectData.ClearProjectError();"
    End Function

    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()
        InsertLineProblem(Me, ProblemTypes.On_Error_Goto_0, "")
    End Sub

End Class
