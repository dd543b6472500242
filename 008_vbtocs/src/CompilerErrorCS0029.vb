' Repairs CS0029 implicit-conversion errors by trying rewrites in order and returning the first
' that applies: "=" doubled for bool, a typed "new" for object arrays, and otherwise ConvertToType
' around the expression. FixGeneric and the "0;" case only offer candidates through
' AddAvailableLine, and the main path continues after them. FromType and ToType are error-text
' words.
Imports System.CodeDom.Compiler
Imports System.Text.RegularExpressions
Public NotInheritable Class CompilerErrorCS0029
    Inherits CompilerError
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, _
    ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    ' Cannot implicitly convert type 'bool' to 'bool'
    ' Cannot implicitly convert type 'double' to 'int'
    Public Overrides Function FixLine() As String
        Dim lineAfter, lineBefore As String
        lineAfter = LineAfterColumn.Trim
        lineBefore = LineBeforeColumn()
        ' With nothing on either side of the column there is nothing to convert, so the base class
        ' handles it.
        If lineAfter = "" AndAlso lineBefore = "" Then
            Return MyBase.FixLine()
        End If
        ' Runs first and returns nothing, and any candidate it adds sits alongside the line
        ' produced below.
        FixGeneric()
        ' A bool target with '=' after the column is read as a VB equality test written as an
        ' assignment. Each lone '=' in the rest of the line is doubled; existing comparisons stay.
        If ToType() = "bool" AndAlso Regex.IsMatch(lineAfter, "(?<![=!<>])=(?![=>])") Then
            Dim newline As String
            newline = lineBefore & Regex.Replace(lineAfter, "(?<![=!<>])=(?![=>])", "==")
            Fixed = True
            Return newline
        End If
        ' A trailing ")" moves from lineBefore to the start of lineAfter, shifting the split one
        ' character left.
        If lineBefore Like "*)" AndAlso Not lineBefore Like "*if (" Then
            lineAfter = ")" & lineAfter
            lineBefore = Left(lineBefore, lineBefore.Length - 1)
        End If
        Dim x1, x2 As Integer
        ' If lineBefore ends in "(" and lineAfter closes before opening again, the "(" moves
        ' across so the group converts whole. For example, "x = (" with "a + b);" becomes "x = "
        ' and "(a + b);".
        If lineBefore Like "*(" Then
            x1 = InStr(lineAfter, ")")
            If x1 > 0 Then
                x2 = InStr(lineAfter, "(")
                If x2 = 0 OrElse x2 > x1 Then
                    lineBefore = Left(lineBefore, lineBefore.Length - 1)
                    lineAfter = "(" & lineAfter
                End If
            End If
        End If

        ' A literal 0 gets a "null" candidate and, for a three-token prefix such as "Foo f =", a
        ' "new Foo();" candidate. Neither of these returns.
        If lineAfter = "0;" Then
            If Trim(lineBefore) Like "*=" Then
                AddAvailableLine(lineBefore & " null;")
            Else
                AddAvailableLine(lineBefore & " = null;")
            End If
            Dim s() As String = Split(Trim(lineBefore), " ")
            If UBound(s) = 2 AndAlso s(2) = "=" Then
                AddAvailableLine(lineBefore & " new " & s(0) & "();")
            End If
        End If
        If ErrorText Like "Cannot implicitly convert type 'object[]' to *" Then
            Dim retstr As String
            ' Groups(1) is the named TypeName group. With a string[] target, "new object[5];"
            ' becomes "new string[5];".
            Dim r As New Regex("^Cannot implicitly convert type 'object\[\]' to '(?<TypeName>[0-9a-z.A-Z_]+)\[\]'")
            Dim m As Match = r.Match(ErrorText)
            If m.Success Then
                Dim t As String = m.Groups(1).Value

                r = New Regex("^new object\[(?<ArrayDef>[@0-9a-zA-Z_.]*)\];")
                m = r.Match(lineAfter)
                If m.Success Then
                    Dim ad As String = m.Groups(1).Value
                    retstr = lineBefore & "new " & t & "[" & ad & "];"
                    Fixed = True
                    Return retstr
                End If
            End If
        End If
        If lineBefore.Length > 0 Then
            If Right(lineBefore, 1) = "." Then
                ' A member access split by the column is rejoined from the first "=". For "x =
                ' obj." and "Value;", "obj.Value;" is measured, its expression is converted, and
                ' the rest is appended.
                Dim linebeforeVBEqual As Integer = InStr(lineBefore, "=")
                If linebeforeVBEqual > 0 Then
                    Dim s, result As String
                    s = Left(lineBefore, linebeforeVBEqual) & " "
                    lineAfter = Trim(Mid(lineBefore, linebeforeVBEqual + 1) & lineAfter)
                    result = Left(lineAfter, ExpressionLength(lineAfter))
                    s += ConvertToType(result, ToType, FromType)
                    s += Right(lineAfter, lineAfter.Length - result.Length)
                    Fixed = True
                    InsertConversionNote(ConversionNoteType.Type_explicitly_converted)
                    Return s
                End If
            End If
        End If
        Dim LineBeforeWithoutComment As String = lineBefore
        Dim expression As String
        ' The leading "!" stays in front of the measured expression, so its length still matches
        ' the start of lineAfter.
        If lineAfter Like "!*" Then
            expression = "!" & ExpressionStartingAt(Mid(lineAfter, 2))
        Else
            expression = ExpressionStartingAt(lineAfter)
        End If
        ' In a plain assignment ending in ";", the whole right side except the semicolon is
        ' converted.
        If lineBefore.Trim Like "*=" AndAlso lineAfter Like "*;" Then
            expression = Left(lineAfter, lineAfter.Length - 1)
        End If
        LineBeforeWithoutComment += ConvertToType(expression, ToType, FromType)
        LineBeforeWithoutComment += Right(lineAfter, lineAfter.Length - expression.Length)
        Fixed = True
        InsertConversionNote(ConversionNoteType.Type_explicitly_converted)
        Return LineBeforeWithoutComment
    End Function
    Private Sub FixGeneric()
        Try
            ' Applies only when the source type has "<" and the target type has ">".
            If InStr(FromType, "<") = 0 Then
                Exit Sub
            End If
            If InStr(ToType, ">") = 0 Then
                Exit Sub
            End If
            Dim s, newline As String
            Dim l As Integer
            Dim copy As String
            s = LineAfterColumn()
            l = SearchTargetLineFor(s, "<")
            If l = 0 Then
                Exit Sub
            End If
            Dim r As Integer
            r = FindMatchingGreaterThan(s, l)
            If r = -1 Then
                Exit Sub
            End If
            ' The text after "<" up to r is split on dots and its first segment dropped, so
            ' "A.B.C" becomes "B.C". Text without a dot throws and reaches HandleException, and no
            ' line is added.
            copy = Mid(s, l + 1, r - l)
            Dim strs() As String = copy.Split(CChar("."))
            Dim newtype As String = strs(1)
            For i As Integer = 2 To strs.Length - 1
                newtype = newtype & "." & strs(i)
            Next
            newline = LineBeforeColumn() & Left(s, l) & newtype & Mid(s, r + 1)
            AddAvailableLine(newline)
        Catch ex As System.Exception
            ModMain.HandleException(ex)
        End Try
    End Sub
    Private Function FromType() As String
        Return ErrorTextWord(4)
    End Function
    Private Function ToType() As String
        Return ErrorTextWord(6)
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS0029"
    End Function
End Class
