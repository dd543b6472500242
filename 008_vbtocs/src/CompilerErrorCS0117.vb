Imports System.Text
Imports System.Reflection

Public NotInheritable Class CompilerErrorCS0117
    Inherits CompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String

        Dim sb As New StringBuilder
        Dim errorIdentifier As String
        Dim i As Integer
        Dim pos As Integer

        Dim correctName As String

        ' DataRow.Item skips the text-based special cases and goes straight to the indexer
        ' rewrites below, so 'row.Item(0)' becomes 'row[0]'.
        If Not IsWellKnownDefaultProperty() Then
            ' This is an exact match on the trimmed error text. The form reference is replaced by
            ' its class name, qualified when a project class matches.
            If ErrorText.Trim = "'System.Windows.Forms.Form' does not contain a definition for 'Default'" Then
                Fixed = True
                Return QualifyFormNameForDefault()
            End If

            ' Replaces '.returnValue' in the text after the column with the containing routine's
            ' name. Example: 'x.returnValue = 1;' gives i = 2, keeps 'x.', adds the name and then
            ' Mid from 14, ' = 1;'.
            If IdentifierName() = "returnValue" Then
                Dim fl As RoutineLineAbstract = Me.LogicalLine.ContainingRoutineLine
                i = InStr(LineAfterColumn(), "." & IdentifierName())
                If i <> 0 Then
                    sb.Append(LineBeforeColumn)
                    sb.Append(Left(LineAfterColumn(), i))
                    sb.Append(DirectCast(fl.Name, IdentifierToken).ToTargetLanguage(""))
                    ' A failure while taking the remainder leaves the line without it instead of
                    ' abandoning the rewrite.
                    Try
                        sb.Append(Mid(LineAfterColumn(), i + IdentifierName.Length + 1))
                    Catch
                    End Try
                    Fixed = True
                    Return sb.ToString
                End If
            End If

            ' If the case-changed identifier at the column occurs in the logical line's source
            ' text, the whole text after the column is case-changed. Text starting with 'value.'
            ' is left to the rules below.
            If InStr(Me.LogicalLine.Text, ChangeCase(IdentifierStartingAt(Me.LineAfterColumn))) > 0 Then
                If LineAfterColumn Like "value.*" Then
                    ' fall through
                Else
                    Fixed = True
                    Return LineBeforeColumn & ChangeCase(LineAfterColumn)
                End If
            End If
        End If

        Dim j As Integer, varDeleteLength As Integer

        ' This is the 1-based position of the member name in the line, just past its dot. It is 0
        ' when no dot at depth zero is followed by the name.
        i = IdentifierPos()
        errorIdentifier = IdentifierName()

        If IdentifierPos() < 1 Then
            Return MyBase.FixLine()
        End If

        Dim s As String, s1 As String
        s = LineText()
        ' Closes a space between the name and its parenthesis so the '(' test below sees it.
        ' Example: 'a.Item (0)' with i = 3 becomes 'a.Item(0)'.
        If Mid(s, i) Like errorIdentifier & " (*" Then
            s = Left(s, i + errorIdentifier.Length - 1) & Mid(s, i + errorIdentifier.Length + 1)
        End If
        s1 = Mid(s, i)

        ' Example: 'o.Trim()' with type object and i = 3 becomes 'o.ToString().Trim()'.
        If TypeName() = "object" AndAlso IsStringMethod(errorIdentifier) Then
            correctName = "ToString()." & errorIdentifier
            FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
            sb.Append(Left(s, i - 1) & correctName)
            sb.Append(Right(s1, s1.Length - errorIdentifier.Length))
            Fixed = True
            Return sb.ToString
        ElseIf Mid(s, i + errorIdentifier.Length, 1) = "[" Then
            sb.Append(Left(s, i - 2))
            sb.Append(Right(s1, s1.Length - errorIdentifier.Length))
            Fixed = True
            FixMethod = ModFixMethod.FixMethod.CS0117_Remove_Default_Property_Name
            Return sb.ToString
        ElseIf Mid(s, i + errorIdentifier.Length, 1) = "(" Then
            Dim c As Char
            Dim parenDepth As Integer
            sb.Append(Left(s, i - 2) & "[")
            s1 = Right(s1, s1.Length - errorIdentifier.Length - 1)
            parenDepth = 0
            For j = 0 To s1.Length - 1
                c = s1(j)
                Select Case c
                    Case "("c
                        parenDepth = parenDepth + 1
                        sb.Append(c.ToString)
                    Case ")"c
                        parenDepth = parenDepth - 1
                        If parenDepth = -1 Then
                            sb.Append("]")
                            sb.Append(Mid(s1, j + 2))
                            Fixed = True
                            FixMethod = ModFixMethod.FixMethod.CS0117_Replace_Parens_With_Brackets
                            Return sb.ToString
                        Else
                            sb.Append(c.ToString)
                        End If

                    Case Else
                        sb.Append(c.ToString)

                End Select
            Next

            ' Reached only when no closing parenthesis is found, in which case the copied tail is
            ' returned without a ']'.
            Fixed = True
            FixMethod = ModFixMethod.FixMethod.CS0117_Replace_Parens_With_Brackets
            Return sb.ToString

        ElseIf errorIdentifier = "message" Then
            ' These three names differ from the real member only in case, and TargetLineReplace
            ' swaps the dotted form.
            s = TargetLineReplace(s, ".message", ".Message")
            Fixed = True
            Return s
        ElseIf errorIdentifier = "length" Then
            s = TargetLineReplace(s, ".length", ".Length")
            Fixed = True
            Return s
        ElseIf errorIdentifier = "ShutDownStyle" Then
            ' 11/17/04 #12319
            s = TargetLineReplace(s, ".ShutDownStyle", ".ShutdownStyle")
            Fixed = True
            Return s
        End If

        ' Well-known names get a qualified replacement and continue to WeAreFinished, where the
        ' qualifier before the dot is replaced as well.
        Select Case errorIdentifier.ToUpper
            Case "HTTPSERVERUTILITY" '#12435
                ' The '.HttpServerUtility' segment is deleted from the line.
                s = TargetLineReplace(s, ".HttpServerUtility", "")
                Fixed = True
                Return s

            Case "MSGBOX"
                correctName = "Interaction.MsgBox"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
            Case "IIF"
                correctName = "Interaction.IIf"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
            Case "LEFT"
                correctName = "Strings.Left"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
            Case "RIGHT"
                correctName = "Strings.Right"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
            Case "VBOK"
                correctName = "Microsoft.VisualBasic.Constants.vbOK"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
            Case "VBOKONLY"
                correctName = "Microsoft.VisualBasic.Constants.vbOKOnly"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
            Case "VBOKCANCEL"
                correctName = "Microsoft.VisualBasic.Constants.vbOKCancel"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
            Case "VBYES"
                correctName = "Microsoft.VisualBasic.Constants.vbYes"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
            Case "VBNO"
                correctName = "Microsoft.VisualBasic.Constants.vbNo"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
            Case "VBYESNO"
                correctName = "Microsoft.VisualBasic.Constants.vbYesNo"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
            Case "VBCRLF"
                correctName = "Microsoft.VisualBasic.Constants.vbCrLf"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
            Case "VBFALSE"
                correctName = "Microsoft.VisualBasic.Constants.vbFalse"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
            Case "VBTRUE"
                correctName = "Microsoft.VisualBasic.Constants.vbTrue"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case


            Case Else
                ' Searches each referenced assembly for the type and takes the first member whose
                ' name matches ignoring case. A lookup that throws counts as not found.
                Dim myType As Type

                Dim assemblyRef As AssemblyReference
                For Each assemblyRef In Project.References.Contents
                    Try
                        myType = assemblyRef.Assembly.Assembly.GetType(TypeName)
                    Catch ex As Exception
                        myType = Nothing
                    End Try

                    If Not IsNothing(myType) Then
                        Dim memberInfos() As MemberInfo
                        memberInfos = myType.GetMembers
                        For Each memberInfo As MemberInfo In memberInfos
                            If memberInfo.Name.ToUpper = errorIdentifier.ToUpper Then
                                correctName = memberInfo.Name
                                FixMethod = ModFixMethod.FixMethod.CS0117_Bad_Case
                                GoTo WeAreFinished
                            End If
                        Next
                    End If

                Next

                ' With no member found, the candidates below are only offered through
                ' AddAvailableLine. The first one case-changes the first character of the name's
                ' last occurrence after the column, and pos must exceed 2.
                pos = InStrLast(LineAfterColumn, IdentifierName)

                If pos > 2 Then
                    Dim work1 As String = LineAfterColumn()
                    sb = New StringBuilder
                    sb.Append(LineBeforeColumn)
                    Mid(work1, pos, 1) = ChangeCase(Mid(work1, pos, 1))
                    sb.Append(work1)
                    AddAvailableLine(sb.ToString)
                End If

                pos = InStrLast(LineAfterColumn, IdentifierName)

                ' The second candidate drops the dot and the name, because Left(work2, pos - 2)
                ' stops before the dot.
                If pos > 2 Then
                    Dim work2 As String = LineAfterColumn
                    sb = New StringBuilder
                    sb.Append(LineBeforeColumn)
                    sb.Append(Left(work2, pos - 2))
                    sb.Append(Mid(work2, pos + IdentifierName.Length))
                    AddAvailableLine(sb.ToString)
                End If

                ' The third candidate drops everything up to and including the first dot of the
                ' dotted name at the column, removing its qualifier.
                pos = InStr(CompleteIdentifierName, ".")
                If pos > 0 Then
                    sb = New StringBuilder
                    sb.Append(LineBeforeColumn & Mid(LineAfterColumn, pos + 1))
                    AddAvailableLine(sb.ToString)
                End If

                ' The last candidate toggles the _Renamed suffix: 'Count_Renamed' becomes 'Count',
                ' and 'Count' becomes 'Count_Renamed'.
                If IsRenamedTerm(errorIdentifier) Then
                    correctName = UnrenameTerm(errorIdentifier)
                Else
                    correctName = errorIdentifier & "_Renamed"
                End If
                sb = New StringBuilder
                FixMethod = ModFixMethod.FixMethod.CS0117_Name_Rename
                sb.Append(Left(s, i - 1) & correctName)
                sb.Append(Right(s1, s1.Length - errorIdentifier.Length))
                AddAvailableLine(sb.ToString)

                ' Fixed stays false and the base class result is returned, leaving the offered
                ' candidates to the caller.
                Fixed = False
                Return MyBase.FixLine
        End Select
WeAreFinished:

        ' we have added the "_Renamed" or found the correct field, we can delete potential minimum length prefixes
        ' A recased member keeps its qualifier and dot. Otherwise i - 2 drops the dot and
        ' varDeleteLength drops the qualifier before it, so "Foo.MsgBox(" becomes "Interaction.MsgBox(".
        If FixMethod = ModFixMethod.FixMethod.CS0117_Bad_Case Then
            sb.Append(Left(s, i - 1) & correctName)
        Else
            varDeleteLength = IdentifierLengthBackwords(Left(s, i - 2))
            sb.Append(Left(s, i - 2 - varDeleteLength) & correctName)
        End If

        ' Appends everything after the old name, whichever branch built the front.
        sb.Append(Right(s1, s1.Length - errorIdentifier.Length))

        Fixed = True
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Falls through to the default False for any other type or member.
    ''' </summary>
    Private Function IsWellKnownDefaultProperty() As Boolean
        If TypeName() = "System.Data.DataRow" AndAlso IdentifierName() = "Item" Then
            Return True
        End If
    End Function

    ''' <summary>
    ''' Rebuilds 'Form1.Default...' using the class name. defaultName takes length - 1 characters of
    ''' the trailing identifier, dropping its last character, so if IdentifierLengthBackwords gives
    ''' 6 for 'x = Form1.' the name is 'Form1'. The first project class matching it
    ''' case-insensitively supplies its fully qualified name; otherwise, or on an exception, the
    ''' bare name stays.
    ''' </summary>
    Private Function QualifyFormNameForDefault() As String
        Dim beforeText As String = Me.LineBeforeColumn.Trim
        Dim length As Integer = IdentifierLengthBackwords(beforeText)
        Dim defaultName As String = Mid(beforeText, (beforeText.Length - length) + 1, length - 1)
        Try
            Dim classLineItem As ClassLine
            For Each classLineItem In Me.Project.ClassLines.Contents
                If String.Compare(DirectCast(classLineItem.Name, IdentifierToken).Value, defaultName, True) = 0 Then
                    defaultName = classLineItem.Name.FullyQualifiedName
                    Exit For
                End If
            Next
        Catch ex As Exception
            HandleException(ex)

        End Try
        ' The result is the text before the trailing identifier, then the name, a dot and the text
        ' after the column.
        Dim result As String = IIf(beforeText.Length > length, Left(beforeText, beforeText.Length - length), "")
        result &= defaultName & "." & Me.LineAfterColumn
        Return result
    End Function

    ''' <summary>
    ''' A second attempt at the same error with the same lookups and a shorter well-known table.
    ''' Here the module-prefix removal and the _Renamed change are committed with Fixed set to true
    ''' instead of only offered.
    ''' </summary>
    Public Overrides Function RefixLine() As String
        ' May have to prefix with a module/class name.
        Dim i As Integer, u As Integer
        Dim ifx As String
        Dim memberInfos() As MemberInfo

        i = IdentifierPos()
        ifx = IdentifierName()

        If IdentifierPos() < 1 Then
            Return MyBase.FixLine()
        End If

        Dim s As String, s1 As String
        s = LineText()
        s1 = Mid(s, i)

        Dim sb As New StringBuilder
        Dim correctName As String

        '11/8/05
        Select Case ifx.ToUpper
            Case "MSGBOX"
                correctName = "Interaction.MsgBox"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
            Case "IIF"
                correctName = "Interaction.IIf"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
            Case "LEFT"
                correctName = "Strings.Left"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
            Case "RIGHT"
                correctName = "Strings.Right"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
            Case Else
                Dim myType As Type
                Dim assemblyRef As AssemblyReference
                For Each assemblyRef In Project.References.Contents
                    Try
                        myType = assemblyRef.Assembly.Assembly.GetType(TypeName)
                    Catch ex As Exception
                        myType = Nothing
                    End Try

                    If Not IsNothing(myType) Then

                        memberInfos = myType.GetMembers
                        For Each memberInfo As MemberInfo In memberInfos
                            If memberInfo.Name.ToUpper = ifx.ToUpper Then
                                correctName = memberInfo.Name
                                FixMethod = ModFixMethod.FixMethod.CS0117_Bad_Case
                                GoTo WeAreFinished
                            End If
                        Next
                    End If
                Next
                ' For a dotted name at the column, dropping its first qualifier is taken as the
                ' result.
                u = InStr(CompleteIdentifierName, ".")
                If u > 0 Then
                    sb.Append(LineBeforeColumn & Mid(LineAfterColumn, u + 1))
                    Fixed = True
                    FixMethod = ModFixMethod.FixMethod.CS0117_Incorrect_Module_Prefix
                    Return sb.ToString
                End If

                If IsRenamedTerm(ifx) Then
                    correctName = UnrenameTerm(ifx)
                Else
                    correctName = ifx & "_Renamed"
                End If
                FixMethod = ModFixMethod.FixMethod.CS0117_Name_Rename
        End Select
WeAreFinished:

        ' A well-known name replaces the qualified name; otherwise everything up to the name,
        ' including the dot, is kept and only the name is replaced.
        If FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case Then
            ' Example: 'Foo.MsgBox(x)' with i = 5 loses the qualifier 'Foo' and the dot, leaving
            ' 'Interaction.MsgBox(x)', provided IdentifierLengthBackwords measures 'Foo' as 3.
            sb.Append(Left(s, i - 2 - IdentifierLengthBackwords(Left(s, i - 2))) & correctName)
        Else
            sb.Append(Left(s, i - 1) & correctName)
        End If
        sb.Append(Right(s1, s1.Length - ifx.Length))
        Fixed = True
        Return sb.ToString

    End Function

    ''' <summary>
    ''' Callers check IsRenamedTerm first, since a shorter term would make the length negative.
    ''' </summary>
    Private Function UnrenameTerm(ByVal term As String) As String
        UnrenameTerm = Left(term, term.Length - "_Renamed".Length)
    End Function

    ''' <summary>
    ''' Returns the default False when the suffix is absent.
    ''' </summary>
    Private Function IsRenamedTerm(ByVal term As String) As Boolean
        If term.Length < "_Renamed".Length Then Return False
        If Right(term, "_Renamed".Length) = "_Renamed" Then Return True
    End Function

    ''' <summary>
    ''' The member name is the word at index 7 of the error text and the type name is the word at
    ''' index 0, as ErrorTextWord counts them.
    ''' </summary>
    Private Function IdentifierName() As String
        Return Me.ErrorTextWord(7)
    End Function

    ''' <summary>
    ''' Returns the name at the column as IdentifierLength measures it, which may include dots, as
    ''' the '.' search on its result expects.
    ''' </summary>
    Private Function CompleteIdentifierName() As String

        Dim result As String
        Dim lac As String = LineAfterColumn()
        result = Left(lac, IdentifierLength(lac))

        Return result
    End Function

    Private Function TypeName() As String
        Return ErrorTextWord(0)
    End Function

    ''' <summary>
    ''' Scans from the error column for a dot at parenthesis depth zero followed by the member name,
    ''' and returns the line position just after that dot. Example: Column 5 with text 'a.Foo()'
    ''' there finds the dot at j = 2 and returns 7, the 'F'. Dots inside parentheses are skipped,
    ''' and 0 means the name was not found.
    ''' </summary>
    Private Function IdentifierPos() As Integer

        ' Search for text first, to verify correct pos
        Dim c As String, s As String
        Dim i As Integer
        Dim terror As String

        Dim s0 As String

        s0 = LineText()

        terror = Mid(s0, Column)
        If IsNothing(terror) Then Return 0

        i = 0 ' parenthesis depth
        s = IdentifierName()

        ' Following Code corrects a problem in VS2005 style codecontainers.
        ' There are no spaces in these.
        If Project.IsVS2005 AndAlso Left(terror, s.Length) = s Then
            ' The name sits right at the column, so the column itself is its position.
            Return Column()
        End If

        For j As Integer = 1 To terror.Length
            c = Mid(terror, j, 1)
            Select Case c
                Case "("
                    i = i + 1
                Case ")"
                    i = i - 1
                Case "."
                    If i = 0 AndAlso Mid(terror, j + 1, s.Length) = s Then Return j + Column()
            End Select
        Next

        Return 0

    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0117"
    End Function

 
End Class
