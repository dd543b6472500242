''' <summary>
''' Replaces the increment or decrement operator named in the error message with an explicit
''' assignment, keeping the text before and after it.
''' </summary>
Public NotInheritable Class CompilerErrorCS0187
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Overrides Function FixLine() As String
        Dim line As String = LineAfterColumn()
        Dim before As String = LineBeforeColumn()
        Dim after As String
        Dim p As Integer = InStr(line, OperatorName())
        If p = 0 Then
            Return MyBase.FixLine
        End If

        ' For after text "count++;" with "++", p is 6, so the variable is "count", after is the
        ' last 8 - 6 - 2 + 1 = 1 character ";", and the line becomes "count = count + 1;".
        Dim variableName As String = Left(line, p - 1)
        after = Right(line, line.Length - p - OperatorName().Length + 1)

        Dim tempLine As String = before

        Select Case OperatorName()
            Case "++"
                tempLine += variableName + " = " + variableName + " + 1"
            Case "--"
                tempLine += variableName + " = " + variableName + " - 1"
            ' Operators other than "++" and "--" are left to the base class.
            Case Else
                Return MyBase.FixLine
        End Select

        tempLine = tempLine + after

        Fixed = True
        Return tempLine
    End Function

    Private Function OperatorName() As String
        Return ErrorTextWord(3)
    End Function

    Overrides Function ErrorNumber() As String
        Return "CS0187"
    End Function
End Class
