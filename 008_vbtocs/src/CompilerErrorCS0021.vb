' Repairs CS0021 indexing errors by turning the square brackets after the error column into
' parentheses. The base class supplies the line split and the bracket helpers. ShouldIgnore
' exempts one exact source line.
Imports System.CodeDom.Compiler
Public NotInheritable Class CompilerErrorCS0021
    Inherits CompilerError
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, _
    ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    ' Cannot apply indexing with [] to an expression of type 'object[undefined]
    Public Overrides Function FixLine() As String
        Dim lineAfter, newline As String
        Dim leftBracket, rightBracket As Integer
        lineAfter = LineAfterColumn()

        leftBracket = InStr(lineAfter, "[")
        ' InStr is 1-based, so leftBracket - 1 is passed as a 0-based start, and the match is
        ' treated as 0-based, hence rightBracket + 1 in Mid. For "a[i];", leftBracket is 2 and
        ' position 4 becomes ")".
        rightBracket = FindMatchingRightBracket(lineAfter, leftBracket - 1)
        If rightBracket <> -1 And leftBracket <> 0 Then
            Mid(lineAfter, leftBracket, 1) = "("
            Mid(lineAfter, rightBracket + 1, 1) = ")"
            Fixed = True
            Return LineBeforeColumn() & lineAfter
        End If
        ' Without a matched pair, TargetLineReplace swaps the brackets one kind at a time, and
        ' Fixed is set either way.
        newline = TargetLineReplace(LineAfterColumn(), "[", "(")
        newline = TargetLineReplace(newline, "]", ")")
        Fixed = True
        Return LineBeforeColumn() & newline

    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS0021"
    End Function
    Public Overrides Function ShouldIgnore() As Boolean
        If LineText.Trim = "CommandObj.AddControl(applicationObject.CommandBars[""Tools""], 1);" Then
            Return True
        End If
        Return False
    End Function
End Class
