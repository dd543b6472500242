' Repairs a statement C# reports as having no effect. It either undoes bracket indexing or turns a
' bare member name into a call, starting from the target line text.
Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0201
    Inherits CompilerError

    Public Sub New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim newline As String
        Dim cfl As CompilerErrorFix
        cfl = LastCompilerErrorFix()
        ' When the previous fix was the CS0117 parens-to-brackets rewrite marked for refix, the
        ' line is kept as it is and counted as fixed. This keeps the brackets that fix introduced
        ' from being swapped back here.
        If Not IsNothing(cfl) AndAlso cfl.CompilerError.SourceError.ErrorNumber = "CS0117" AndAlso cfl.CompilerError.FixMethod = ModFixMethod.FixMethod.CS0117_Replace_Parens_With_Brackets AndAlso cfl.CompilerError.Refix Then
            Fixed = True
            Return TargetLine.Text
        End If

        newline = LineText.TrimEnd
        If newline.Trim Like "*];" AndAlso ModMain.SearchTargetLineFor(newline, "[") > 0 Then

            newline = ModMain.TargetLineReplace(newline, "[", "(")
            newline = ModMain.TargetLineReplace(newline, "]", ")")
            Fixed = True
            Return newline
        End If

        'lhs=rhs;
        If newline Like "*;" And Not newline Like "*();" Then
            ' For "obj.Refresh;" the semicolon is dropped and "();" appended, giving
            ' "obj.Refresh();".
            newline = Left(newline, newline.Length - 1) & "();"
            Fixed = True
            Return newline
        End If

        Return MyBase.FixLine()
    End Function


    Public Overrides Function ErrorNumber() As String
        Return "CS0201"
    End Function

End Class
