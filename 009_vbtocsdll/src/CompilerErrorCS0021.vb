''' <summary>
''' Replaces square brackets after the error column with parentheses, turning an indexing expression
''' into a call. When a "[" and its matching "]" are both found only that pair is changed; otherwise
''' every bracket in the rest of the line is replaced. ShouldIgnore excludes one exact line from
''' fixing.
''' </summary>
Public NotInheritable Class CompilerErrorCS0021
    Inherits CompilerError

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim rightPart As String
        rightPart = LineAfterColumn()

        Dim leftIndex As Integer
        Dim rightIndex As Integer

        leftIndex = InStr(rightPart, "[")
        ' FindMatchingRightBracket is given a 0-based start, hence leftIndex - 1; its result is
        ' used 0-based, hence rightIndex + 1 for Mid. A result of -1 sends the line to the
        ' replace-all branch.
        rightIndex = ModMain.FindMatchingRightBracket(rightPart, leftIndex - 1)

        If Not rightIndex = -1 And Not leftIndex = 0 Then
            Mid(rightPart, leftIndex, 1) = "("
            Mid(rightPart, rightIndex + 1, 1) = ")"
            Fixed = True
            Return LineBeforeColumn() & rightPart
        Else
            Dim result As String
            result = ModMain.TargetLineReplace(LineAfterColumn(), "[", "(")
            result = ModMain.TargetLineReplace(result, "]", ")")
            Fixed = True
            Return LineBeforeColumn() & result
        End If
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0021"
    End Function

    Public Overrides Function ShouldIgnore() As Boolean
        If LineText().Trim = "CommandObj.AddControl(applicationObject.CommandBars[""Tools""], 1);" Then
            Return True
        End If
        Return False
    End Function
End Class
