' Rewrites a C# line that failed with CS0029 (cannot implicitly convert) so that it uses an
' explicit conversion or a better-fitting literal. FixLine splits the line at the error column and
' first lets FixGeneric offer a variant with a shortened generic argument. It then tries these
' cases in order: "=" to "==" for bool targets, moving parentheses to balance them, alternatives
' for a "0;" initialiser, retyping an object[] allocation, a dotted continuation line, and finally
' ConvertToType around the expression at the column. The source and target types are words of the
' compiler message, read through FromType and ToType.
Imports System.Text.RegularExpressions

Imports vbtocsdll.ModConversionNoteType.ConversionNoteType

Public NotInheritable Class CompilerErrorCS0029
    Inherits CompilerError

    Public Sub New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError,
              ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim targetTypeName As String
        Dim origExpression As String
        Dim lineBefore As String
        Dim newLine As String
        Dim newExpression As String

        origExpression = LineAfterColumn().Trim()
        lineBefore = LineBeforeColumn()

        ' Nothing on either side of the column leaves no expression to convert, so the base class
        ' handles the line.
        If origExpression = "" AndAlso lineBefore = "" Then
            Return MyBase.FixLine()
        End If

        ' Runs before any rewrite, so its alternative line is built from the unmodified line. It
        ' only adds an available line and does not change the locals here.
        FixGeneric()

        ' A bool target with a lone "=" after the column is treated as a comparison typed as an
        ' assignment. Every lone "=" there becomes "==".
        If (ToType() = "bool") _
        AndAlso Regex.IsMatch(origExpression, "(?<![=!<>+\-*/%&|^])=(?!=)") Then
            ' Example: lineBefore "if (" and expression "a = b)" give "if (a == b)". The
            ' lookbehind and lookahead leave "<=", "!=", "+=" and an existing "==" alone.
            newLine = lineBefore _
             & Regex.Replace(origExpression, "(?<![=!<>+\-*/%&|^])=(?!=)", "==")
            Fixed = True
            Return newLine
        End If

        ' A closing parenthesis just before the column is moved onto the expression side, which in
        ' effect shifts the column one character left.
        If (lineBefore Like "*)") AndAlso
            Not (lineBefore Like "*if (") Then
            origExpression = ")" & origExpression
            lineBefore = Left(lineBefore, lineBefore.Length - 1)
        End If

        ' Handle parenthesises
        If (lineBefore Like "*(") Then
            Dim endParenIndex As Integer

            endParenIndex = InStr(origExpression, ")")
            If endParenIndex > 0 Then
                Dim beginParenIndex As Integer

                beginParenIndex = InStr(origExpression, "(")
                ' The "(" before the column moves to the expression only when the expression
                ' closes a parenthesis it never opened. Example: "Foo(" and "x)" become "Foo" and
                ' "(x)", but with "f(x))" the inner "(" comes first and nothing moves.
                If (beginParenIndex = 0) OrElse (beginParenIndex > endParenIndex) Then
                    lineBefore = Left(lineBefore, lineBefore.Length - 1)
                    origExpression = "(" & origExpression
                End If
            End If
        End If

        ' Handle cases of function prototype line
        If origExpression = "0;" Then
            ' These lines are only offered as alternatives; the method goes on to the general
            ' conversion below. Example: "DataSet ds =" yields "DataSet ds = null;" here and,
            ' being exactly three words ending in "=", also "DataSet ds = new DataSet();".
            If Trim(lineBefore) Like "*=" Then
                AddAvailableLine(lineBefore & " null;")
            Else
                AddAvailableLine(lineBefore & " = null;")
            End If

            Dim words() As String

            words = Split(Trim(lineBefore), " ")
            ' Rmembers for something like "DataSet ds = 0;"
            If (UBound(words) = 2) _
            AndAlso (words(2) = "=") Then
                AddAvailableLine(lineBefore & " new " & words(0) & "();")
            End If
        End If

        Dim rx As Regex
        Dim match As Match
        If ErrorText() Like "Cannot implicitly convert type 'object[]' to *" Then
            ' Group 1 is TypeName, the only group in the pattern. Example: target 'int[]' with
            ' expression "new object[n];" returns lineBefore & "new int[n];". Any other expression
            ' falls through to the later cases.
            rx = New Regex("^Cannot implicitly convert type 'object\[\]' to '(?<TypeName>[0-9a-z.A-Z_]+)\[\]'")
            match = rx.Match(ErrorText)

            If match.Success Then
                Dim groups As GroupCollection = match.Groups
                targetTypeName = groups(1).Value

                rx = New Regex("^new object\[(?<ArrayDef>[@0-9a-zA-Z_.]*)\];")
                match = rx.Match(origExpression)
                If match.Success Then
                    ' remember the new array def
                    Dim arrayDefinition As String

                    arrayDefinition = match.Groups(1).Value

                    newLine = lineBefore _
                    & "new " & targetTypeName _
                    & "[" & arrayDefinition & "];"

                    Fixed = True
                    Return newLine
                End If
            End If
        End If

        ' Handle cases for which the original expression ends with a ".".
        ' For example, it could be a SQL query string broken on multiple lines, with a "." concatenating each string line.
        If (lineBefore.Length > 0) AndAlso (Right(lineBefore, 1) = ".") Then
            ' search for =; if found, only modify the expression after it
            Dim equalPos As Integer

            equalPos = InStr(lineBefore, "=")
            If equalPos > 0 Then
                newLine = Left(lineBefore, equalPos) & " "

                origExpression = Trim$(Mid$(lineBefore, equalPos + 1) & origExpression)

                newExpression = Left(origExpression, ExpressionLength(origExpression))
                newLine = newLine & ConvertToType(newExpression, ToType, FromType)

                newLine = newLine & Right$(origExpression, origExpression.Length - newExpression.Length)
                Fixed = True
                InsertConversionNote(Type_explicitly_converted)
                Return newLine
            End If
        End If

        newLine = lineBefore

        ' A leading "!" is skipped when locating the expression and then put back in front, so the
        ' negated expression is converted as a whole.
        If origExpression Like "!*" Then
            newExpression = "!" & ExpressionStartingAt(Mid(origExpression, 2))
        Else
            newExpression = ExpressionStartingAt(origExpression)
        End If

        ' we don't want to convert the entire expression to string
        ' in a line like "i =", where i is an integer
        ' ie in "s += s"; in">  case 2: answer += myfunc();", so we remove the ";" from the end
        If (lineBefore.Trim Like "*=") _
        AndAlso (origExpression Like "*;") Then
            newExpression = Left(origExpression, origExpression.Length - 1)
        End If

        newLine = newLine & ConvertToType(newExpression, ToType, FromType)

        ' The remainder is the text of origExpression past newExpression's length, so
        ' newExpression must be a prefix of origExpression for the line to be rebuilt intact.
        newLine = newLine & Right$(origExpression, origExpression.Length - newExpression.Length)
        Fixed = True
        InsertConversionNote(Type_explicitly_converted)
        Return newLine
    End Function

    ''' <summary>
    ''' Offers a line in which the extracted generic text loses everything up to its first dot, so a
    ''' qualified argument A.B.C is kept as B.C. Text with no dot makes t(1) out of range; that
    ''' exception, like any other here, goes to HandleException and no line is added.
    ''' </summary>
    Private Sub FixGeneric()
        Dim t() As String
        Dim genericCollectionContent As String
        Dim lineAfter As String
        Dim targetLine As String
        Dim absoluteStart As Integer
        Dim absoluteEnd As Integer

        Try
            If (InStr(FromType, "<") = 0) OrElse
               (InStr(ToType, ">") = 0) Then
                ' Not a problem with generics
                Exit Sub
            End If

            lineAfter = LineAfterColumn()
            absoluteStart = SearchTargetLineFor(lineAfter, "<")
            If absoluteStart = 0 Then
                Exit Sub
            End If

            absoluteEnd = FindMatchingGreaterThan(lineAfter, absoluteStart)
            If absoluteEnd = -1 Then
                ' end bracket not found
                Exit Sub
            End If

            genericCollectionContent = Mid(lineAfter, absoluteStart + 1, absoluteEnd - absoluteStart)
            t = genericCollectionContent.Split("."c)

            ' reconstruct content
            genericCollectionContent = t(1)
            For i As Integer = 2 To t.Length - 1 Step 1
                genericCollectionContent &= "." & t(i)
            Next

            targetLine = LineBeforeColumn() _
                       & Left(lineAfter, absoluteStart) _
                       & genericCollectionContent _
                       & Mid(lineAfter, absoluteEnd + 1)

            AddAvailableLine(targetLine)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Source and target type names are ErrorTextWord indexes 4 and 6 of the compiler message, and
    ''' both are read afresh on each call.
    ''' </summary>
    Private Function FromType() As String
        FromType = ErrorTextWord(4)
    End Function
    Private Function ToType() As String
        ToType = ErrorTextWord(6)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0029"
    End Function
End Class
