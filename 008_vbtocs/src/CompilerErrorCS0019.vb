''' <summary>
''' Rewrites a source line that fails because an operator cannot be applied to its two operand
''' types. The operator and both type names are read from fixed word positions of the error text.
''' FixLine splits the line at the error column into a prefix, a left operand, a right operand and a
''' trailing remainder. It then tries a fixed sequence of rewrites, from calling a method group to
''' casting one operand to the other side's type, with ConvertToRightType choosing which side is
''' cast. Each rewrite that applies sets Fixed and returns the new line; a same-type pair with no
''' matching rule falls back to the base FixLine.
''' </summary>
Public NotInheritable Class CompilerErrorCS0019
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim linetext As String
        Dim condition As String
        Dim trimmed_line As String
        Dim left_operand As String
        Dim right_operand As String
        Dim op As String
        Dim col As Integer
        Dim ending_parent As Integer

        linetext = Me.LineText()
        ' The column is 1-based, so for "if (a + b > 0)" at column 5 the condition is "if (" and
        ' trimmed_line is "a + b > 0)".
        trimmed_line = Trim(Mid(linetext, Me.Column))
        condition = Left(linetext, Me.Column - 1)
        op = Me.[Operator]()

        ' This finds the first occurrence of the operator text. If the operator is not found, the
        ' line cannot be split, so the base fix is used.
        col = InStr(trimmed_line, op)
        If col = 0 Then Return MyBase.FixLine()

        left_operand = Left(trimmed_line, col - 1)
        ending_parent = 0
        ' The right operand starts just past the operator. Its length is measured by a helper
        ' chosen by the right type, so a bool right side is measured as a boolean expression.
        Dim right_operand_begin As Integer = col + op.Length()
        If Me.RightType = "bool" Then
            right_operand = Mid(trimmed_line, right_operand_begin, BooleanExpressionLength(Mid(trimmed_line, right_operand_begin)))
        Else
            right_operand = Mid(trimmed_line, right_operand_begin, ExpressionLength(Mid(trimmed_line, right_operand_begin)))
        End If


        ' A ')' in the left operand with no '(' before it closes the '(' that ends the condition.
        ' In that case the left operand loses everything up to and including that ')', and the
        ' condition loses its '('. For example, "y = (" with "int) x " becomes "y = " with " x ".
        ending_parent = InStr(left_operand, ")")
        If ending_parent <> 0 AndAlso Right(condition, 1) = "(" Then
            Dim beginning_parent As Integer

            beginning_parent = InStr(left_operand, "(")
            If beginning_parent = 0 OrElse beginning_parent > ending_parent Then
                ' There is an extra paren so remove it
                left_operand = Right(left_operand, left_operand.Length - ending_parent)
                condition = Left(condition, condition.Length - 1)
            End If
        End If

        ' Get end of line remark
        Dim remark As String
        ' For "a + b) // c", the right operand begins at 4. If it is measured as " b" (length 2),
        ' the remainder has length 11 - 4 - 2 + 1 = 6, which is ") // c".
        remark = Right(trimmed_line, trimmed_line.Length - right_operand_begin - right_operand.Length + 1)


        ' Check for method group
        If InStr(Me.ErrorText(), "method group") > 0 Then
            ' A method group used as an operand is turned into a call by appending "()" to
            ' whichever side the error names as the method.
            If Me.LeftType() = "method" Then
                Fixed = True
                Return (condition & left_operand.Trim() & "() " & op & right_operand & remark)
            ElseIf Me.RightType() = "method" Then
                Fixed = True
                Return (condition & left_operand.Trim() & " " & op & right_operand & "()" & remark)
            End If
        End If

        ' When the whole condition is a single && or || between two words, both operands are
        ' converted to bool. This rule rebuilds the line from LineBeforeColumn rather than from
        ' the adjusted condition.
        If ShouldForceLogical() Then
            Fixed = True
            Return (Me.LineBeforeColumn _
                    & ModMain.ConvertToType(left_operand.Trim(), "bool", Me.LeftType) _
                    & " " & op & " " _
                    & ModMain.ConvertToType(right_operand.Trim(), "bool", Me.RightType) _
                    & remark)
        End If

        ' Maybe a bit operator that should be a conditional operator
        If op = "&&" OrElse op = "||" Then
            Fixed = True
            Return (condition & left_operand & Left(op, 1) & right_operand & remark)
        End If


        ' Check for integer bitwise operation
        If Me.LeftType() = "int" AndAlso Me.RightType = "bool" AndAlso (op = "|" Or op = "&") Then
            Dim first_word As String
            right_operand = right_operand.Trim()
            first_word = Left(right_operand, ExpressionLengthUntilBoolOperator(right_operand)).Trim()
            Fixed = True
            Return (condition & "(" & left_operand & op & first_word & ")" & Mid(right_operand, first_word.Length + 1) & remark)
        End If


        ' Expand compound assignment operators
        If op = "+=" OrElse op = "-=" OrElse op = "*=" OrElse op = "/=" Then
            Fixed = True
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
            Return (condition & left_operand & " = " & left_operand & " " & Left(op, 1) & " " & right_operand & remark)
        End If

        If Me.LeftType() = "Microsoft.VisualBasic.MsgBoxStyle" AndAlso Me.RightType() = "Microsoft.VisualBasic.MsgBoxStyle" AndAlso Me.[Operator]() = "+" Then
            ' This drops a leftover "MsgBoxStyle) " cast prefix (13 characters, so Mid starts at
            ' 14) together with the '(' that ends the condition. Both values are then added as int
            ' and cast back to MsgBoxStyle.
            If left_operand Like "MsgBoxStyle) *" Then
                left_operand = Mid(left_operand, 14)
                condition = Left(condition, condition.Length - 1)
            End If
            Fixed = True
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
            Return (condition & "(Microsoft.VisualBasic.MsgBoxStyle) ((int) " & left_operand & " + (int) " & right_operand & ")" & remark)
        End If

        ' Handle some mixed operators
        If Me.RightType() = Me.LeftType() Then
            Dim cs_temp As String

            If (op = "+" OrElse op = "*" OrElse op = "/" OrElse op = "-" OrElse op = "<=" OrElse op = ">=" OrElse op = "<" OrElse op = ">") AndAlso Not (Me.RightType.ToUpper() = "STRING" AndAlso Me.LeftType.ToUpper() = "STRING" AndAlso op Like "[<>]*") Then
                Fixed = True
                InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
                ' Operands of the same type are cast to int for arithmetic and ordering operators; two
                ' strings are ordered below instead.
                Return (condition & ModMain.ConvertToType(left_operand, "int", Me.LeftType) & op & ModMain.ConvertToType(right_operand, "int", Me.RightType) & remark)
            ElseIf op = "&" Then
                ' When both operands have the same type, & is also applied to the operands cast to
                ' int.
                Fixed = True
                InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
                Return (condition & ModMain.ConvertToType(left_operand, "int", Me.LeftType) & op & ModMain.ConvertToType(right_operand, "int", Me.RightType) & remark)
            ElseIf Me.RightType.ToUpper() = "STRING" AndAlso Me.LeftType.ToUpper() = "STRING" Then
                ' Both operands are strings
                cs_temp = "(String.Compare(" & left_operand & ", " & right_operand & ")"
                ' The '(' opened in cs_temp is closed by each suffix, so "a < b" becomes
                ' "(String.Compare(a, b) < 0) ". Any other operator falls through to the base fix.
                Select Case op
                    Case "<"
                        Fixed = True
                        Return (condition & cs_temp & " < 0) " & remark)
                    Case ">"
                        Fixed = True
                        Return (condition & cs_temp & " > 0) " & remark)
                    Case "="
                        Fixed = True
                        Return (condition & cs_temp & " == 0) " & remark)
                    Case "<="
                        Fixed = True
                        Return (condition & cs_temp & " <= 0) " & remark)
                    Case ">="
                        Fixed = True
                        Return (condition & cs_temp & " >= 0) " & remark)
                End Select
            End If

            ' Reached with same-type operands when no rule above matched, for example == on two
            ' non-string values; Fixed is not set here.
            Return (MyBase.FixLine())

        End If

        ' Handle all other mixed comparisons
        If Me.LeftType() = "decimal" AndAlso Me.RightType() = "float" Then
            Fixed = True
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
            Return (condition & ModMain.ConvertToType(Trim(left_operand), "double", "decimal") & " " & op & " " & ModMain.ConvertToType(Trim(right_operand), "double", "float") & remark)
        ElseIf Me.LeftType() = "float" AndAlso Me.RightType() = "decimal" Then
            Fixed = True
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
            Return (condition & ModMain.ConvertToType(Trim(left_operand), "double", "float") & " " & op & " " & ModMain.ConvertToType(Trim(right_operand), "double", "decimal") & remark)
        ElseIf Me.LeftType() = "decimal" AndAlso Me.RightType() = "double" Then
            Fixed = True
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
            Return (condition & ModMain.ConvertToType(Trim(left_operand), "double", "decimal") & " " & op & " " & Trim(right_operand) & remark)
        ElseIf Me.LeftType() = "double" AndAlso Me.RightType = "decimal" Then
            Fixed = True
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
            Return (condition & Trim(left_operand) & " " & op & " " & ModMain.ConvertToType(Trim(right_operand), "double", "decimal") & remark)
        End If

        ' Only one conversion should be enough
        If ConvertToRightType() Then
            condition = condition & ModMain.ConvertToType(Trim(left_operand), Me.RightType, Me.LeftType) & " " & op & " " & Trim(right_operand) & remark
        Else
            condition = condition & Trim(left_operand) & " " & op & " " & ModMain.ConvertToType(Trim(right_operand), Me.LeftType, Me.RightType) & remark
        End If

        Fixed = True
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
        Return condition

    End Function

    ''' <summary>
    ''' This returns true only when the text before the column trims to exactly "if (" and the text
    ''' after it splits on single spaces into three words with &amp;&amp; or || in the middle, such
    ''' as "a &amp;&amp; b)". Double spaces produce empty words, so the count check fails.
    ''' </summary>
    Private Function ShouldForceLogical() As Boolean
        If (Me.LineBeforeColumn.Trim <> "if (") Then
            Return (False)
        End If

        Dim temp As String
        Dim words() As String
        temp = Me.LineAfterColumn.Trim()
        words = Split(temp, " ")

        If words.Length <> 3 Then Return (False)

        If words(1) = "&&" OrElse words(1) = "||" Then
            Return (True)
        Else
            Return (False)
        End If

    End Function


    ''' <summary>
    ''' Type names are compared in upper case. A left type in the first table that pairs with a
    ''' wider right type, or a left type of object, returns true. Otherwise the result is true
    ''' whenever the right type is INT, INT16, LONG, SHORT, FLOAT, BYTE or DATETIME, so a string
    ''' left with an int right gives true. Any other pair returns false, and FixLine then converts
    ''' the right operand to the left type.
    ''' </summary>
    Private Function ConvertToRightType() As Boolean
        Dim result As Boolean = False
        Dim left_type As String
        Dim right_type As String

        left_type = Me.LeftType().ToUpper()
        If left_type = "INT" Then
            Dim double_return As String

            double_return = (Me.RightType().ToUpper())

            ' An int left operand with any other right type falls through to the right-type checks
            ' below.
            If double_return = "DOUBLE" Then
                ' Comparing an int to a double
                Return (True)
            ElseIf double_return = "FLOAT" Then
                ' Comparing an int to a float
                Return (True)
            End If
        ElseIf left_type = "INT16" Then
            Dim function_return As String

            function_return = Me.RightType().ToUpper()

            If function_return = "DOUBLE" Then
                ' Comparing an int16 to a double
                Return (True)
            ElseIf function_return = "FLOAT" Then
                ' Comparing an int16 to a float
                Return (True)
            ElseIf function_return = "INT" Then
                ' Comparing an int16 to a int
                Return (True)
            End If
        ElseIf left_type = "LONG" Then
            Dim function_return As String

            function_return = Me.RightType().ToUpper()

            If function_return = "DOUBLE" Then
                ' Comparing a long to a double
                Return (True)
            ElseIf function_return = "FLOAT" Then
                ' Comparing a long to a float
                Return (True)
            End If
        ElseIf left_type = "SHORT" Then
            Dim function_return As String

            function_return = Me.RightType().ToUpper()

            If function_return = "DOUBLE" Then
                ' Comparing a short to a double
                Return (True)
            ElseIf function_return = "FLOAT" Then
                ' Comparing a short to a float
                Return (True)
            ElseIf function_return = "INT" Then
                ' Comparing a short to a int
                Return (True)
            End If
        ElseIf (left_type = "FLOAT") Then
            Dim function_return As String

            function_return = Me.RightType().ToUpper()

            If function_return = "DOUBLE" Then
                ' Comparing a float to a double
                Return (True)
            End If
        ElseIf left_type = "OBJECT" Then
            Return (True)
        End If

        right_type = Me.RightType().ToUpper()

        If right_type = "INT" Then
            Return (True)
        ElseIf right_type = "INT16" Then
            Return (True)
        ElseIf right_type = "LONG" Then
            Return (True)
        ElseIf right_type = "SHORT" Then
            Return (True)
        ElseIf right_type = "FLOAT" Then
            Return (True)
        ElseIf right_type = "BYTE" Then
            Return (True)
        ElseIf right_type = "DATETIME" Then
            Return (True)
        End If

        Return (False)
    End Function

    Private Function [Operator]() As String
        ' In the message "Operator '+' cannot be applied to operands of type 'int' and 'bool'",
        ' counting words from zero, word 1 is the operator and words 9 and 11 are the two types.
        Return (ErrorTextWord(1))
    End Function

    Private Function LeftType() As String
        Return (ErrorTextWord(9))
    End Function

    Private Function RightType() As String
        Return (ErrorTextWord(11))
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0019"
    End Function

End Class
