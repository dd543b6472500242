''' <summary>
''' Rewrites a C# line that the compiler rejected because an operator cannot be applied to its two
''' operand types, and returns the repaired text. FixLine splits the text from the error column into
''' a left expression, the operator, a right expression and the rest of the line. It uses the
''' operator and the two operand types that [Operator], LeftType and RightType read from the error
''' text. It then tries a fixed order of rewrites: method-group calls, forced logical tests,
''' operator swaps, compound-assignment expansion, same-type handling and numeric casts, with
''' ConvertToRightType choosing which side to cast last. Each rewrite sets Fixed, most also add a
''' conversion note, and cases it cannot handle fall back to the base FixLine.
''' </summary>
Public NotInheritable Class CompilerErrorCS0019
    Inherits CompilerError

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim CurrentLine As String
        Dim operatorText As String
        Dim leftExpression As String
        Dim rightExpression As String
        Dim LineBeforeErrorChar As String
        Dim operatorIndex As Integer
        Dim lastBracket As Integer
        Dim rightIndex As Integer
        Dim TextAfterErrorChar As String


        CurrentLine = LineText()
        ' Column is 1-based, so Mid from Column takes the text starting at the error character,
        ' while Left(Column - 1) keeps everything before it unchanged so the rewrite can be
        ' appended to it.
        TextAfterErrorChar = Trim(Mid(CurrentLine, Column))
        LineBeforeErrorChar = Left(CurrentLine, Column - 1)


        'This applies to both the int/bool and bool/int error
        operatorText = [Operator]()
        ' The first occurrence of the operator in the trimmed tail splits it into two sides; if
        ' the operator text is not found there, the line is left to the base class.
        operatorIndex = InStr(TextAfterErrorChar, operatorText)
        If operatorIndex = 0 Then
            Return MyBase.FixLine()
        End If
        leftExpression = Left(TextAfterErrorChar, operatorIndex - 1)

        ' rightIndex is the 1-based position just past the operator: in "x + y;" the "+" is at 3,
        ' so the right side starts at 4.
        rightIndex = operatorIndex + operatorText.Length

        ' A bool right operand is measured with BooleanExpressionLength so it can take in a whole
        ' boolean expression; other types use the ordinary expression length.
        If RightType() = "bool" Then
            'Dont need equals operator
            rightExpression = Mid(TextAfterErrorChar, rightIndex, ModMain.BooleanExpressionLength(Mid(TextAfterErrorChar, rightIndex)))
        Else
            rightExpression = Mid(TextAfterErrorChar, rightIndex, ModMain.ExpressionLength(Mid(TextAfterErrorChar, rightIndex)))
        End If

        'Check to see if left expression starts in a bracket
        lastBracket = InStr(leftExpression, ")")
        ' A ")" in the left expression, with "(" just before the column and no "(" ahead of that
        ' ")", marks the tail of a cast. With prefix "y = (" and left "bool) x ", the cast text is
        ' dropped, leaving left " x " and prefix "y = ", so the rewrite can apply its own
        ' conversion.
        If (Not lastBracket = 0) Then
            If Right(LineBeforeErrorChar, 1) = "(" Then
                Dim firstBracket As Integer
                firstBracket = InStr(leftExpression, "(")
                If (firstBracket = 0) OrElse (firstBracket > lastBracket) Then
                    leftExpression = Right(leftExpression, leftExpression.Length - lastBracket)
                    LineBeforeErrorChar = Left(LineBeforeErrorChar, LineBeforeErrorChar.Length - 1)
                End If
            End If
        End If

        Dim restOfLine As String

        ' Takes everything after the right expression: with text "x + y;" (length 6), rightIndex 4
        ' and a right expression of length 2, Right takes 6 - 4 - 2 + 1 = 1 character, ";".
        restOfLine = Right(TextAfterErrorChar, TextAfterErrorChar.Length - rightIndex - rightExpression.Length + 1)
        Dim strpart1 As String

        ' When the error text mentions a method group, "()" is appended to whichever side's type
        ' is reported as method, turning the bare name into a call.
        If InStr(ErrorText, "method group") > 0 Then

            If LeftType() = "method" Then

                LineBeforeErrorChar = LineBeforeErrorChar & (leftExpression.Trim) & "() " & operatorText & rightExpression & restOfLine

                Fixed = True
                Return LineBeforeErrorChar
            ElseIf RightType() = "method" Then

                LineBeforeErrorChar = LineBeforeErrorChar & (leftExpression.Trim) & " " & operatorText & rightExpression & "()" & restOfLine

                Fixed = True
                Return LineBeforeErrorChar
            End If
        End If


        ' The prefix here is rebuilt from LineBeforeColumn, so any cast trimming done above does
        ' not apply, and both operands are converted to bool.
        If ShouldForceLogical() Then
            LineBeforeErrorChar = LineBeforeColumn() & ModMain.ConvertToType(leftExpression.Trim, "bool", LeftType()) & " " & operatorText & " " & ModMain.ConvertToType(rightExpression.Trim, "bool", RightType()) & restOfLine
            Fixed = True
            Return LineBeforeErrorChar
        End If

        ' && and || are reduced to their single-character form, so "a && b" becomes "a & b".
        If operatorText = "&&" OrElse operatorText = "||" Then
            LineBeforeErrorChar = LineBeforeErrorChar & (leftExpression & Left(operatorText, 1) & rightExpression & restOfLine)
            Fixed = True
            Return LineBeforeErrorChar
        ElseIf LeftType() = "int" AndAlso RightType() = "bool" AndAlso (operatorText = "|" Or operatorText = "&") Then
            rightExpression = rightExpression.Trim
            Dim booleanPart As String
            booleanPart = Left(rightExpression, ModMain.ExpressionLengthUntilBoolOperator(rightExpression)).Trim
            LineBeforeErrorChar = LineBeforeErrorChar & "(" & (leftExpression & operatorText & booleanPart & ")" & Mid(rightExpression, booleanPart.Length + 1) & restOfLine)
            Fixed = True
            Return LineBeforeErrorChar
        ElseIf operatorText = "+=" _
            OrElse operatorText = "-=" _
            OrElse operatorText = "*=" _
            OrElse operatorText = "/=" _
        Then
            ' Compound assignment is expanded so the operator acts on explicit operands: "a += b"
            ' becomes "a = a + b", with the left text repeated.
            LineBeforeErrorChar = LineBeforeErrorChar & leftExpression & " = " & leftExpression & " " & Left(operatorText, 1) & " " & rightExpression & restOfLine
            Fixed = True
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
            Return LineBeforeErrorChar
        ElseIf LeftType() = "Microsoft.VisualBasic.MsgBoxStyle" AndAlso RightType() = "Microsoft.VisualBasic.MsgBoxStyle" AndAlso [Operator]() = "+" Then
            ' A left side starting "MsgBoxStyle) " is the tail of an existing cast; Mid from 14
            ' drops those 13 characters and the prefix loses its trailing "(", so the cast is not
            ' doubled.
            If leftExpression Like "MsgBoxStyle) *" Then
                leftExpression = Mid(leftExpression, 14)
                LineBeforeErrorChar = Left(LineBeforeErrorChar, LineBeforeErrorChar.Length - 1)
            End If
            ' The two MsgBoxStyle values are added as ints and the sum is cast back to
            ' MsgBoxStyle.
            LineBeforeErrorChar = LineBeforeErrorChar & "(Microsoft.VisualBasic.MsgBoxStyle) ((int) " & leftExpression & " + (int) " & rightExpression & ")" & restOfLine
            Fixed = True
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
            Return LineBeforeErrorChar
        ElseIf (RightType() = LeftType()) Then
            ' When both types match and the operator is arithmetic or relational, both sides are
            ' cast to int. Relational operators between two strings are excluded here and go to
            ' the String.Compare branch below.
            If Not (RightType().ToUpper = "STRING" AndAlso LeftType().ToUpper = "STRING" AndAlso operatorText Like "[<>]*") AndAlso ((operatorText = "+") OrElse ( _
            operatorText = "*") OrElse ( _
            operatorText = "/") OrElse ( _
            operatorText = "-") OrElse ( _
            operatorText = "<=") OrElse ( _
            operatorText = ">=") OrElse ( _
            operatorText = "<") OrElse ( _
            operatorText = ">")) Then

                LineBeforeErrorChar = LineBeforeErrorChar & ModMain.ConvertToType(leftExpression, "int", LeftType()) & operatorText & ModMain.ConvertToType(rightExpression, "int", RightType()) & restOfLine
                Fixed = True
                InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
                Return LineBeforeErrorChar
            ElseIf operatorText = "&" Then
                ' & between two operands of the same type is also done on their int conversions.
                LineBeforeErrorChar = LineBeforeErrorChar & ModMain.ConvertToType(leftExpression, "int", LeftType()) & operatorText & ModMain.ConvertToType(rightExpression, "int", RightType()) & restOfLine
                Fixed = True
                InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
                Return LineBeforeErrorChar
            ElseIf RightType().ToUpper = "STRING" AndAlso LeftType.ToUpper = "STRING" Then

                ' Strings are compared through String.Compare, whose sign is tested against 0: "a
                ' < b" becomes "(String.Compare(a, b) < 0) " followed by the rest of the line.
                ' Same-type cases matching none of these branches reach the base FixLine.
                strpart1 = "(String.Compare(" & leftExpression & ", " & rightExpression & ")"
                Select Case operatorText
                    Case "<"
                        LineBeforeErrorChar = LineBeforeErrorChar & strpart1 & " < 0) " & restOfLine
                        Fixed = True
                        Return LineBeforeErrorChar
                    Case ">"
                        LineBeforeErrorChar = LineBeforeErrorChar & strpart1 & " > 0) " & restOfLine
                        Fixed = True
                        Return LineBeforeErrorChar
                    Case "="
                        LineBeforeErrorChar = LineBeforeErrorChar & strpart1 & " == 0) " & restOfLine
                        Fixed = True
                        Return LineBeforeErrorChar
                    Case "<="
                        LineBeforeErrorChar = LineBeforeErrorChar & strpart1 & " <= 0) " & restOfLine
                        Fixed = True
                        Return LineBeforeErrorChar
                    Case ">="
                        LineBeforeErrorChar = LineBeforeErrorChar & strpart1 & " >= 0) " & restOfLine
                        Fixed = True
                        Return LineBeforeErrorChar
                End Select

            End If

            Return MyBase.FixLine()
        ElseIf LeftType() = "decimal" AndAlso RightType() = "float" Then
            ' Mixing decimal with float converts both sides to double.
            LineBeforeErrorChar = LineBeforeErrorChar & ModMain.ConvertToType(Trim(leftExpression), "double", "decimal") & " " & operatorText & " " & ModMain.ConvertToType(Trim(rightExpression), "double", "float") & restOfLine
            Fixed = True
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
            Return LineBeforeErrorChar
        ElseIf LeftType() = "float" AndAlso RightType() = "decimal" Then
            LineBeforeErrorChar = LineBeforeErrorChar & ModMain.ConvertToType(Trim(leftExpression), "double", "float") & " " & operatorText & " " & ModMain.ConvertToType(Trim(rightExpression), "double", "decimal") & restOfLine
            Fixed = True
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
            Return LineBeforeErrorChar
        ElseIf LeftType() = "decimal" AndAlso RightType() = "double" Then
            ' Mixing decimal with double needs only the decimal side converted to double.
            LineBeforeErrorChar = LineBeforeErrorChar & ModMain.ConvertToType(Trim(leftExpression), "double", "decimal") & " " & operatorText & " " & Trim(rightExpression) & restOfLine
            Fixed = True
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
            Return LineBeforeErrorChar
        ElseIf LeftType() = "double" AndAlso RightType() = "decimal" Then
            LineBeforeErrorChar = LineBeforeErrorChar & Trim(leftExpression) & " " & operatorText & " " & ModMain.ConvertToType(Trim(rightExpression), "double", "decimal") & restOfLine
            Fixed = True
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
            Return LineBeforeErrorChar
        ElseIf ConvertToRightType() Then

            LineBeforeErrorChar = LineBeforeErrorChar & ModMain.ConvertToType(Trim(leftExpression), RightType(), LeftType()) & " " & operatorText & " " & Trim(rightExpression) & restOfLine
        Else
            LineBeforeErrorChar = LineBeforeErrorChar & Trim(leftExpression) & " " & operatorText & " " & ModMain.ConvertToType(Trim(rightExpression), LeftType(), RightType()) & restOfLine
        End If
        ' Both conversion branches share this ending, marking the line fixed and recording the
        ' conversion note.
        Fixed = True
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
        Return LineBeforeErrorChar
    End Function


    ''' <summary>
    ''' True only when the text before the column trims to "if (" and the trimmed text after it
    ''' splits on spaces into exactly three parts with &amp;&amp; or || in the middle, such as "a
    ''' &amp;&amp; b)".
    ''' </summary>
    Private Function ShouldForceLogical() As Boolean
        If LineBeforeColumn.Trim.Equals("if (") = False Then Return False
        Dim lineAfterTrimmed As String
        Dim lineParts() As String
        lineAfterTrimmed = LineAfterColumn.Trim
        lineParts = Split(lineAfterTrimmed, " ")
        If lineParts.Length <> 3 Then Return False
        If lineParts(1) = "&&" OrElse lineParts(1) = "||" Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Checks two tables, comparing types case-insensitively. The first returns true when the left
    ''' type ranks below the right one, as INT16 against INT, or the left type is OBJECT; failing
    ''' that, any right type in the second list returns true. Left DOUBLE with right INT matches
    ''' only the second table, so the left side becomes int; INT with BOOL matches neither, giving
    ''' false.
    ''' </summary>
    Private Function ConvertToRightType() As Boolean
        ConvertToRightType = False
        Select Case LeftType().ToUpper
            Case "INT"
                Select Case RightType().ToUpper
                    Case "DOUBLE"
                        Return True
                    Case "FLOAT"
                        Return True
                End Select
            Case "INT16"
                Select Case RightType().ToUpper
                    Case "DOUBLE"
                        Return True
                    Case "FLOAT"
                        Return True
                    Case "INT"
                        Return True
                End Select
            Case "LONG"
                Select Case RightType().ToUpper
                    Case "DOUBLE"
                        Return True
                    Case "FLOAT"
                        Return True
                End Select
            Case "SHORT"
                Select Case RightType().ToUpper
                    Case "DOUBLE"
                        Return True
                    Case "FLOAT"
                        Return True
                    Case "INT"
                        Return True
                End Select
            Case "FLOAT"
                Select Case RightType().ToUpper
                    Case "DOUBLE"
                        Return True
                End Select
            Case "OBJECT"
                Return True
        End Select
        Select Case RightType().ToUpper
            Case "INT"
                Return True
            Case "INT16"
                Return True
            Case "LONG"
                Return True
            Case "SHORT"
                Return True
            Case "FLOAT"
                Return True
            Case "BYTE"
                Return True
            Case "DATETIME"
                Return True
        End Select
        Return False

    End Function

    ''' <summary>
    ''' The operator and the operand types are taken by position from the words of the error text:
    ''' word 1 is the operator, and words 9 and 11 are the left and right types.
    ''' </summary>
    Private Function [Operator]() As String
        Return ErrorTextWord(1)
    End Function

    Private Function LeftType() As String
        Return ErrorTextWord(9)
    End Function

    Private Function RightType() As String
        Return ErrorTextWord(11)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0019"
    End Function
End Class
