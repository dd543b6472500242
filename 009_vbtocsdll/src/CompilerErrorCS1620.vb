''' <summary>
''' Repairs a CS1620 error, where a ref or out argument was passed without its keyword. The keyword
''' is read from the error text and put before the argument. A plain variable gets the keyword
''' directly. Any other expression is first copied into a temporary variable, declared on a new line
''' that is spliced in before the current target line. IsArgumentVariableName chooses between these
''' paths, and ArgumentType guesses the temporary's C# type from the argument's text.
''' </summary>
Public Class CompilerErrorCS1620
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim result As String, LineAfterColumn As String, LineBeforeColumn As String, arg As String, la As Integer
        Dim ArgType As String, tempVarName As String, tempLine As TargetLine

        LineAfterColumn = Me.LineAfterColumn()
        LineBeforeColumn = Me.LineBeforeColumn()
        ' ArgLength measures only the argument that starts at the error column, so arg excludes
        ' the rest of the call.
        la = ArgLength(LineAfterColumn)
        arg = Left(LineAfterColumn, la)

        result = LineBeforeColumn
        ' The word at index 7 of the error text is used verbatim as the keyword in both paths.
        Dim passingKeyword = ErrorTextWord(7)

        If IsArgumentVariableName(arg) Then
            result &= passingKeyword & " " & LineAfterColumn
            Fixed = True
            Return result
        End If

        ArgType = ArgumentType(arg)

        tempVarName = TargetLine.MakeTempVarName("temp_" & ArgType)
        tempLine = New TargetLine(ArgType & " " & tempVarName & " = " & arg & ";", TargetLine.LogicalLine)
        ' When the line before already has exactly this declaration text, no second copy is linked
        ' in.
        If Not (TargetLine.PreviousTargetLine.Text = tempLine.Text) Then
            ' These four assignments insert tempLine into the doubly linked line list. The old
            ' previous line is linked forward before this line's back link is replaced.
            tempLine.PreviousTargetLine = TargetLine.PreviousTargetLine
            tempLine.NextTargetLine = TargetLine
            TargetLine.PreviousTargetLine.NextTargetLine = tempLine
            TargetLine.PreviousTargetLine = tempLine
            VbFile.TargetLines.PackLines()
        End If

        ' Right keeps everything after the argument. Example: with after text "a + 1, b)" and la =
        ' 5, the tail ", b)" follows keyword, space and tempVarName.
        result = result & passingKeyword & " " & tempVarName & Right(LineAfterColumn, LineAfterColumn.Length - la)
        Fixed = True
        InsertConversionNote(ConversionNoteType.Temp_variable_created_for_ref_or_out_argument)
        Return result
    End Function

    ''' <summary>
    ''' Guesses a C# type from the argument's literal text. The checks run in this order: quoted
    ''' string, bool, numeric, integer division, date. Anything else becomes object.
    ''' </summary>
    Private Function ArgumentType(ByVal arg As String) As String
        ' The Like pattern matches trimmed text that starts and ends with a double quote.
        If arg.Trim Like """*""" Then
            Return "string"
        End If

        ' The comparison is exact, so "True" is not matched here.
        If arg = "true" OrElse arg = "false" Then
            Return "bool"
        End If

        ' A numeric argument is double if it contains a period or an exponent. Any other character
        ' is skipped, so "-3" and "+7" both give int.
        If IsNumeric(arg) Then
            ' Example: "3.5" reaches "." and gives double. "42" runs out of characters and gives
            ' int.
            For i As Integer = 1 To arg.Length
                Dim c As String
                c = Mid(arg, i, 1)
                If IsDigit(c) Then
                    Continue For
                End If
                If c = "+" Then
                    Continue For
                End If
                If c = "-" Then
                    Continue For
                End If
                If c = "." OrElse c = "e" OrElse c = "E" Then
                    Return "double"
                End If
            Next
            Return "int"
        End If

        ' A division of integer literals is integer arithmetic, even if it also parses as a date.
        If System.Text.RegularExpressions.Regex.IsMatch(arg, "^\s*\d+(\s*/\s*\d+)+\s*$") Then
            Return "int"
        End If

        ' IsDate follows VB date parsing and the current culture. DateTime.Now is matched only by
        ' its exact text.
        If IsDate(arg) OrElse arg = "DateTime.Now" Then
            Return "DateTime"
        End If

        Return "object"
    End Function

    ''' <summary>
    ''' Returns True when an identifier reference token on the logical line matches arg, ignoring
    ''' case, and its definition is a variable name token. An expression such as "a + 1" matches no
    ''' single token, so it returns False.
    ''' </summary>
    Private Function IsArgumentVariableName(ByVal arg As String) As Boolean
        Try
            For Each t As Token In LogicalLine.Tokens.Contents
                If t.Value.ToUpper = arg.ToUpper AndAlso t.IsIdentifierReferenceToken Then
                    Dim ir As IdentifierReferenceToken
                    ir = t
                    If ir.Definition.IsVariableNameToken Then
                        Return True
                    End If
                End If
            Next
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1620"
    End Function
End Class
    
