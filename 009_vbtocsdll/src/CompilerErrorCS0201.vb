''' <summary>
''' Repairs a line that is not a valid statement. After a CS0117 fix that swapped parentheses for
''' brackets and is marked for refix, the current text is accepted as it stands. Otherwise brackets
''' in a line ending "];" go back to parentheses, and a line ending ";" but not "();" gets "()" to
''' make a call.
''' </summary>
Public NotInheritable Class CompilerErrorCS0201
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Overrides Function FixLine() As String
        Dim lastFix As CompilerErrorFix = LastCompilerErrorFix()

        If Not IsNothing(lastFix) AndAlso lastFix.CompilerError.cError.ErrorNumber = "CS0117" AndAlso lastFix.CompilerError.FixMethod = ModFixMethod.FixMethod.CS0117_Replace_Parens_With_Brackets Then
            If lastFix.CompilerError.Refix Then
                Fixed = True
                Return TargetLine.Text
            End If
        End If

        Dim line As String = LineText.TrimEnd

        ' "a[1];" becomes "a(1);" by the first branch, and "obj.Method;" becomes "obj.Method();"
        ' by the second.
        If line.Trim Like "*];" AndAlso SearchTargetLineFor(line, "[") > 0 Then
            line = TargetLineReplace(line, "[", "(")
            line = TargetLineReplace(line, "]", ")")
            Fixed = True
            Return line

        ElseIf line Like "*;" And Not line Like "*();" Then
            line = Left(line, line.Length - 1) + "();"
            Fixed = True
            Return line
        End If

        Return MyBase.FixLine
    End Function

    Overrides Function ErrorNumber() As String
        Return "CS0201"
    End Function

End Class
