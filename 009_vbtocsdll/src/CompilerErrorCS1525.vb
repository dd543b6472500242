''' <summary>
''' Handles CS1525, an invalid expression term, by trying three rules in order: a doubled ");" is
''' dropped, a ")" term goes to the base fix, and any other term is cut out of the line.
''' </summary>
Public NotInheritable Class CompilerErrorCS1525
    Inherits CompilerError

    Sub New()

    End Sub

    Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        ' Example: lbc "Foo();" with lac ");" returns just "Foo();".
        If Right(LineBeforeColumn, 2) = ");" AndAlso LineAfterColumn() = ");" Then
            Fixed = True
            Return LineBeforeColumn()
        ElseIf Term() = ")" Then
            Return MyBase.FixLine()
        Else
            Dim s As String = LineBeforeColumn() & "@" & LineAfterColumn()
            AddAvailableLine(s)
            Dim LT As String = LineText()
            ' Cuts the term from LineText at Column. A "[" right before a "]" term goes with it,
            ' and a "." left at the start of the remainder is dropped, e.g. "x = a[];" at Column 7
            ' becomes "x = a;".
            Dim AfterColumn As String = Mid(LT, Column)
            Dim t As String = Term()
            ' If nothing follows the term, the line is left to the base fix.
            If AfterColumn.Length - t.Length > 0 Then
                Dim FirstPart As String = Left(LT, Column - 1)
                If Right(FirstPart, 1) = "[" AndAlso Term() = "]" Then
                    FirstPart = Left(FirstPart, FirstPart.Length - 1)
                End If
                Dim SecondPart As String = Right(AfterColumn, AfterColumn.Length - t.Length)
                If Left(SecondPart, 1) = "." Then SecondPart = Mid(SecondPart, 2)
                s = FirstPart & SecondPart
                Fixed = True
                Return s
            Else
                Return MyBase.FixLine()
            End If
        End If
    End Function

    Private Function Term() As String
        Return ErrorTextWord(3)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1525"
    End Function

End Class
