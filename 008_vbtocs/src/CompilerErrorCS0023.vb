' Rewrites operands rejected by CS0023 so that the operator can apply to them. The operator and
' type come from ErrorTextWord, and "." defers to the base FixLine. A "!" gets a bitwise "~", an
' "is" wrap or a ToBoolean call, and arithmetic operands go through ConvertToInt. The operand is
' measured with BooleanExpressionLength or ExpressionLength and spliced between LineBeforeColumn
' and the remainder, which is left untouched.
Imports System.CodeDom.Compiler
Public NotInheritable Class CompilerErrorCS0023
    Inherits CompilerError
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, _
    ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    ' Cannot apply operator '-' to operand of type 'string' (CS0023)()
    Public Overrides Function FixLine() As String
        Dim target As String
        Dim targetBefore As String
        Dim targetAfter As String
        Dim targetExpr As String
        Dim pLength As Integer
        Dim op As String

        targetAfter = LineAfterColumn()

        op = [Operator]()
        If op = "." Then
            Return MyBase.FixLine()
        End If
        ' targetExpr is the text after the operator symbol itself.
        targetExpr = Right(targetAfter, targetAfter.Length - op.Length)
        pLength = BooleanExpressionLength(targetExpr)
        ' When the column sits on the "!" and the operand is a single token, the "!" becomes "~".
        If op = "!" AndAlso Left(targetAfter, 1) = "!" Then
            target = LineBeforeColumn() & "~"
            Dim newExpr As String = Mid(targetAfter, 2)
            Dim s() As String = Split(newExpr.Trim, " ")
            If s.Length = 1 Then
                ' avoid recursive spiral
                If [Type]() = "int" Then
                    target = target & Mid(targetAfter, 2)
                Else
                    Dim newIntExpr As String = ExpressionStartingAt(newExpr)
                    ' Mid from newIntExpr.Length + 2 skips the "!" at position 1 and the converted
                    ' operand, so only the rest of the line follows.
                    target = target & ConvertToInt(newIntExpr, [Type]()) & Mid(targetAfter, newIntExpr.Length + 2)
                End If
                Fixed = True
                Return target
            End If
            Dim arrExpr() As String = Split(targetExpr.Trim, " ")
            ' "x is T ..." becomes "! (x is T) ...", and the words after T are rejoined with
            ' single spaces.
            If arrExpr.Length >= 3 AndAlso arrExpr(1) = "is" Then
                target = LineBeforeColumn() & op & " (" & arrExpr(0) & " is " & arrExpr(2) & ")"
                For i As Integer = 3 To arrExpr.Length - 1
                    target = target & " " & arrExpr(i)
                Next
                Fixed = True
                Return target
            End If

        End If

        targetBefore = LineBeforeColumn() & op

        If op = "!" Then
            targetBefore = targetBefore & "System.Convert.ToBoolean(" & Left(targetExpr, pLength).Trim & ")"
        ElseIf op = "-" OrElse op = "+" OrElse op = "*" OrElse op = "/" Then
            ' Arithmetic operands are re-measured with ExpressionLength, and pLength is updated so
            ' the appended remainder starts after the converted part.
            pLength = ExpressionLength(targetExpr)
            targetBefore = targetBefore & ConvertToInt(Left(targetExpr, pLength), "")
        Else
            targetBefore = targetBefore & Left(targetExpr, pLength)
        End If
        targetBefore = targetBefore & Right(targetExpr, targetExpr.Length - pLength)
        Fixed = True
        Return targetBefore
    End Function
    Private Function [Operator]() As String
        Return ErrorTextWord(1)
    End Function
    Private Function [Type]() As String
        Return ErrorTextWord(9)
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS0023"
    End Function
End Class
