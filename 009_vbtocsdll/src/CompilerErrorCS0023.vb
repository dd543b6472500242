''' <summary>
''' Repairs a unary operator applied to an operand of an unsuitable type, using the operator and the
''' operand type read from words 1 and 9 of the error text. A "!" followed by a single token becomes
''' the bitwise "~", and "! x is T" is regrouped as "!(x is T)". Other "!" uses wrap the following
''' boolean expression in System.Convert.ToBoolean, arithmetic unary operators convert their operand
''' to int, and "." is left to the base class.
''' </summary>
Public NotInheritable Class CompilerErrorCS0023
    Inherits CompilerError

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim rightPart As String
        Dim rightExpression As String
        Dim LineBeforeErrorChar As String
        rightPart = LineAfterColumn()

        'Check for both conversions for bool and int
        Dim op As String
        Dim length As Integer
        op = [Operator]()
        If op = "." Then Return MyBase.FixLine()
        ' rightPart begins with the operator, so removing its length leaves the operand text.
        ' length first measures a boolean expression there and is measured again below for
        ' arithmetic operators.
        rightExpression = Right(rightPart, rightPart.Length - op.Length)
        length = ModMain.BooleanExpressionLength(rightExpression)

        If op = "!" AndAlso Left(rightPart, 1) = "!" Then
            Dim res, remLine As String
            remLine = Mid(rightPart, 2)

            'Get subcomponent of everything following
            Dim pieces() As String

            pieces = Split(remLine.Trim(), " ")
            'If there is only one component right after the "!"
            If pieces.Length = 1 Then
                res = LineBeforeColumn() & "~"

                ' An int operand can take "~" as is; any other type is wrapped in ConvertToInt
                ' first.
                If Me.Type() = "int" Then
                    res = res & Mid(rightPart, 2)
                Else
                    Dim exp As String

                    exp = ModMain.ExpressionStartingAt(remLine)
                    ' Mid starts after the "!" (1 character) and the expression, hence +2: for
                    ' rightPart "!x)" with expression "x", the rest is ")".
                    res = res & ModMain.ConvertToInt(exp, Me.Type()) & Mid(rightPart, (exp.Length + 2))
                End If

                Fixed = True
                Return res
            ElseIf pieces.Length >= 3 Then
                ' Splitting on spaces turns "a is B ..." into pieces; only the first three are
                ' grouped in brackets, and the remaining pieces are appended with single spaces.
                If pieces(1) = "is" Then
                    Dim k As Integer
                    res = LineBeforeColumn() & op & " (" & pieces(0) & " is " & pieces(2) & ")"
                    For k = 3 To pieces.Length - 1
                        res = res & " " & pieces(k)
                    Next
                    Fixed = True
                    Return res
                End If
            End If
        End If

        LineBeforeErrorChar = LineBeforeColumn() & op
        If op = "!" Then
            LineBeforeErrorChar = LineBeforeErrorChar & "System.Convert.ToBoolean(" & Left(rightExpression, length).Trim & ")"
        ElseIf op = "-" OrElse op = "+" OrElse op = "*" OrElse op = "/" Then
            length = ModMain.ExpressionLength(rightExpression)
            LineBeforeErrorChar = LineBeforeErrorChar & ModMain.ConvertToInt(Left(rightExpression, length), "")
        Else
            LineBeforeErrorChar = LineBeforeErrorChar & Left(rightExpression, length)
        End If
        ' Text after the operand is appended unchanged.
        LineBeforeErrorChar = LineBeforeErrorChar & Right(rightExpression, rightExpression.Length - length)

        Fixed = True
        Return LineBeforeErrorChar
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
