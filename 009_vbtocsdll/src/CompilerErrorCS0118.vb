''' <summary>
''' Repairs CS0118, where a name of one kind is used as another. A casing fix is tried first, then
''' the fix is chosen from the two kinds named in the error text.
''' </summary>
Public NotInheritable Class CompilerErrorCS0118
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        ' Returns a value but is used like a method
        ' Returns a method but is used like a variable
        Dim first, second As String
        Dim l As String = LineBeforeColumn.Trim
        Dim result As String

        Dim term As String = Right(l, IdentifierLengthBackwords(l))
        ' p is the case-insensitive position of the term in the VB source line.
        Dim p = InStr(Me.LogicalLine.Text.ToUpper, term.ToUpper)
        ' Recasing applies only when the VB source spells the term in the ChangeCase form of its
        ' C# spelling. "return" and "base." are never recased.
        If term.Length > 0 AndAlso Char.IsLetter(term(0)) AndAlso p > 0 AndAlso ChangeCase(term) = Mid(Me.LogicalLine.Text, p, term.Length) AndAlso l <> "return" AndAlso term <> "base." Then
            ' After "new", the text following the column is passed through ChangeCase instead of
            ' the term.
            If term = "new" Then
                Fixed = True
                result = l & " " & ChangeCase(LineAfterColumn.Trim)
                Return result
            End If

            result = Left(l, l.Length - IdentifierLengthBackwords(l))
            Dim lastIdentifier As String = Mid(l, result.Length + 1)
            Select Case lastIdentifier
                ' "is" is not recased; the line falls through to the kind-based fixes.
                Case "is"

                Case Else
                    Fixed = True
                    result &= ChangeCase(lastIdentifier)
                    result &= LineAfterColumn()
                    Return result
            End Select
        End If
        first = DenotesName()
        second = ExpectedName
        Select Case first
            Case "property", "variable", "field"
                Select Case second
                    Case "method"
                        Fixed = True
                        Return FixFoundPropertyWhereMethodWasExpected()

                End Select
        End Select
        ' 2. property - error CS0118: 'Columns' is a 'property' but is used like a 'class'
        If first = "property" And second = "class" Then
            Return FixFoundPropertyWhereClassWasExpected()
        ElseIf first = "field" And second = "class" Then
            Return FixFoundFieldWhereClassWasExpected()
        ElseIf first = "class" And second = "variable" Then
            Return FixFoundClassWhereVariableWasExpected()
        ElseIf first = "namespace" And second = "type" Then
            Return FixFoundNamespaceWhereTypeWasExpected()
        Else
            Return MyBase.FixLine()
        End If
    End Function
    Private Function FixFoundClassWhereVariableWasExpected() As String
        ' Assume there are parens after the method name.
        ' expression to the left of the paren is assumed to 
        ' be part of the method name. And ignoring the whole
        ' first parens.
        Dim l, e As String
        l = LineAfterColumn()
        ' Only the first ")" is used. The length arithmetic assumes e starts right after it.
        ' Example: if e is "bar", "(Foo)bar;" becomes "(Foo) (bar);".
        Dim i As Integer = InStr(l, ")")
        If i = 0 Then Return MyBase.FixLine

        e = ExpressionStartingAt(Mid(l, i + 1))
        If e = "" Then Return MyBase.FixLine

        Dim result As String
        result = LineBeforeColumn & Left(l, i) & " (" & Trim(e) & ")"
        result &= Right(l, (l.Length - i) - e.Length)
        Fixed = True
        Return result
    End Function

    Private Function FixFoundFieldWhereClassWasExpected() As String
        ' property = 0 is 
        Dim line As String = Trim(LineBeforeColumn)
        ' Len > 2 lets Right take three characters. " is" must follow a space.
        If Len(line) > 2 AndAlso Right(line, 3) = " is" Then
            ' convert to an equals sign, the Is operator requires an object vs. a property or variable
            Dim result As String = Left(line, Len(line) - 3) & " == " & LineAfterColumn()
            Fixed = True
            Return result
        Else
            Return MyBase.FixLine()
        End If
    End Function

    Private Function FixFoundPropertyWhereMethodWasExpected() As String
        Dim s, remainder As String
        Dim lt As String = LineText()
        ' where you are going from
        remainder = Mid(lt, Column)
        Dim i, np, pd As Integer
        ' Only the first "(" after the column counts. An empty "()" is removed so the property is
        ' read; otherwise the arguments become an indexer. Example: "Items(0).Name" becomes
        ' "Items[0].Name".
        i = InStr(remainder, "(")
        Dim result As New System.Text.StringBuilder
        If i = 0 Then
            Fixed = False
            Return MyBase.FixLine()
        End If

        If Mid(remainder, i + 1, 1) = ")" Then
            ' chop off the parens
            result.Append(Left(lt, Column - 1))
            result.Append(Left(remainder, i - 1))
            result.Append(Mid(remainder, i + 2))
            Fixed = True
            Return result.ToString
        Else
            result.Append(Left(lt, Column - 1))
            result.Append(Left(remainder, i - 1) & "[")

            pd = 0
            ' np starts at i, which as a 0-based index is the character after "(".
            For np = i To remainder.Length - 1
                s = remainder(np)
                Select Case s
                    Case "("
                        pd = pd + 1
                        result.Append(s.ToString)
                    Case ")"
                        pd = pd - 1
                        If pd = -1 Then
                            result.Append("]")
                            result.Append(Mid(remainder, np + 2))
                            Fixed = True
                            Return result.ToString
                        Else
                            result.Append(s.ToString)
                        End If
                    Case Else
                        result.Append(s.ToString)
                End Select
            Next
        End If
        ' Reached when no ")" closes the opening one; the line is left to the generic base fix.
        Fixed = False
        Return MyBase.FixLine()
    End Function

    ''' <summary>
    ''' Always defers to the generic base fix.
    ''' </summary>
    Private Function FixFoundPropertyWhereClassWasExpected() As String
        ' object.property = 0 is object.property == 0
        ' property = 0 is property == 0
        ' property is Column is IPosition
        Return MyBase.FixLine
    End Function

    Private Function FixFoundNamespaceWhereTypeWasExpected() As String
        ' using Library.Something in vb.net is ok
        ' but in C# using Library.Something.otherSomething is bad
        ' so attempt to fix the namespace is dropped

        Dim l As String = LineBeforeColumn
        Dim nextTerm As String = IdentifierStartingAt(LineAfterColumn)
        ' Drops the leading segment through the first dot. Example: "Library.Something.Other"
        ' becomes "Something.Other". Without a dot there is nothing to drop.
        Dim pos As Integer = InStr(nextTerm, ".")
        If pos = 0 Then
            Fixed = False
            Return MyBase.FixLine

        Else
            l &= Mid(LineAfterColumn, pos + 1)
        End If
        Fixed = True
        Return l
    End Function

    Private Function DenotesName() As String
        ' Word 3 of "'x' is a 'kind' but is used like a 'kind'" is the kind found.
        Dim s = Split(ErrorText(), " ")
        Dim result As String = s(3)
        Return Replace(result, "'", "")
    End Function

    Private Function ExpectedName() As String
        Dim s = Split(ErrorText(), " ")
        Dim result As String
        ' The other wording, "'x' denotes a 'kind' where a 'kind' was expected", puts the expected
        ' kind at word 6.
        If InStr(ErrorText, "but is used like a ") > 0 Then
            result = s(s.Length - 1)
        Else
            result = s(6)
        End If
        Return Replace(result, "'", "")
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0118"
    End Function
End Class
