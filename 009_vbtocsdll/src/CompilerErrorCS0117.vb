''' <summary>
''' Rewrites a C# line that fails with CS0117, where a type has no member of a given name. The type
''' and member names come from words of the error text, and the member is located in the line text
''' from the error column. FixLine tries several targeted rewrites in turn: return-value names,
''' recasing, dropping a default-property name, turning an argument list in parentheses into
''' brackets, known spellings, qualified runtime names, and a case-insensitive member lookup by
''' reflection over the project's referenced assemblies. When none of these applies, it queues
''' candidate lines with AddAvailableLine and returns the base FixLine result with Fixed left False.
''' RefixLine is a shorter pass over fewer cases that commits a rewrite whenever the name is
''' located.
''' </summary>
Public NotInheritable Class CompilerErrorCS0117
    Inherits CompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ' added 9.17.2007
    Public Overrides Function FixLine() As String
        ' Classname.Notfound
        ' variablename.notfound

        Dim s As New System.Text.StringBuilder

        ' Loop variable for the reflection search over Project.References in the Case Else branch
        ' below.
        Dim asmref As AssemblyReference

        ' A DataRow 'Item' error skips the recasing and return-value checks and goes straight to
        ' the positional rewrites, where an 'Item[' access loses its name in the bracket branch.
        If IsWellKnownDefaultProperty() = True Then

        ElseIf ErrorText().Trim = "'System.Windows.Forms.Form' does not contain a definition for 'Default'" Then
            Fixed = True
            ' Matched on the whole trimmed error text, so only this exact message for the base
            ' Form type takes this path.
            Return QualifyFormNameForDefault()
        Else
            ' 'returnValue' is replaced by the containing routine's name in target-language form,
            ' keeping everything up to and including the dot before it. With LineAfterColumn
            ' 'x.returnValue = 1', pos is 2, 'x.' is kept, and Mid from 2 + 11 + 1 = 14 keeps ' =
            ' 1'.
            If IdentifierName() = "returnValue" Then
                Dim currentRoutineLine As RoutineLineAbstract = LogicalLine.ContainingRoutineLine

                Dim pos As Integer = InStr(LineAfterColumn, "." & IdentifierName)
                ' With no '.returnValue' after the column, pos is 0 and control falls through to
                ' the recasing check.
                If pos Then
                    s.Append(LineBeforeColumn)
                    s.Append(Left(LineAfterColumn, pos))
                    s.Append(currentRoutineLine.Name.ToTargetLanguage(""))
                    Try
                        s.Append(Mid(LineAfterColumn, pos + IdentifierName.Length + 1))
                    Catch
                    End Try

                    Fixed = True
                    Return s.ToString
                End If
            End If
            ' If the identifier at the column, in its ModMain.ChangeCase form, already occurs in
            ' the logical line, the whole text after the column is passed through ChangeCase; text
            ' starting with 'value.' is left to the later rules.
            If InStr(LogicalLine.Text, ModMain.ChangeCase(ModMain.IdentifierStartingAt(LineAfterColumn))) > 0 Then
                If Not LineAfterColumn() Like "value.*" Then
                    Fixed = True
                    Return LineBeforeColumn & ModMain.ChangeCase(LineAfterColumn)
                End If
            End If
        End If

        ' i becomes the 1-based position of the member name in LineText; identifierLength is used
        ' only at FoundIt.
        Dim i, identifierLength As Integer


        ' get location of name
        i = IdentifierPos()

        Dim name As String = IdentifierName()

        ' IdentifierPos gives 0 when the name cannot be located, so no positional rewrite is
        ' possible.
        If IdentifierPos() < 1 Then
            ' unspecified signature problem, try to fix with generic 
            Return MyBase.FixLine
        End If

        Dim lt As String = LineText()

        ' remove the space before the parentheses if any
        If Mid(lt, i) Like name & " (*" Then
            ' Drops the one character right after the name: with name 'foo' at i = 3 in 'a.foo
            ' (1)', Left(lt, 5) is 'a.foo' and Mid(lt, 7) is '(1)'.
            lt = Left(lt, i + name.Length - 1) & Mid(lt, i + name.Length + 1)
        End If

        ' From here remainder starts at the member name; the branches rebuild the line from a left
        ' part of lt plus remainder with the name cut off.
        Dim remainder As String = Mid(lt, i)
        Dim newName As String

        ' On a value typed 'object', a name that IsStringMethod accepts is reached through
        ' ToString() instead, and the line is built at FoundIt.
        If TypeName() = "object" AndAlso IsStringMethod(name) Then
            newName = "ToString()." & name
            FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
        ElseIf Mid(lt, i + name.Length, 1) = "[" Then
            ' assume it is a default property and remove its name before the brackets

            s.Append(Left(lt, i - 2))
            ' Left(lt, i - 2) stops before the dot ahead of the name, so 'row.Item[0]' (i = 5)
            ' becomes 'row' plus '[0]'.
            s.Append(Right(remainder, remainder.Length - name.Length))
            Fixed = True
            FixMethod = ModFixMethod.FixMethod.CS0117_Remove_Default_Property_Name
            Return s.ToString
        ElseIf Mid(lt, i + name.Length, 1) = "(" Then

            ' name(value) to [value] fix for variables that are defined as objects or for invalid member 
            ' calls that use parenthesis instead of brackets.

            s.Append(Left(lt, i - 2) & "[")
            ' remainder now starts just after the opening parenthesis, whose dot, name and '(' are
            ' replaced by '['. The loop copies characters, counting nested parentheses, and writes
            ' ']' at the ')' that brings the depth to -1. For example 'a.foo(b(1))' becomes
            ' 'a[b(1)]'.
            remainder = Right(remainder, remainder.Length - name.Length - 1)
            Dim c As Char
            Dim parendepth As Integer = 0
            For i = 0 To remainder.Length - 1
                c = remainder(i)
                Select Case c
                    Case "("
                        parendepth += 1
                        s.Append(c.ToString)
                    Case ")"
                        parendepth -= 1
                        If parendepth = -1 Then
                            s.Append("]")
                            ' The loop reuses i as a zero-based index, so Mid(remainder, i + 2) is
                            ' the text after the matched ')'.
                            s.Append(Mid(remainder, i + 2))
                            Fixed = True
                            FixMethod = ModFixMethod.FixMethod.CS0117_Replace_Parens_With_Brackets
                            Return s.ToString
                        Else
                            s.Append(c.ToString)
                        End If
                    Case Else
                        s.Append(c.ToString)
                End Select
            Next
            ' Reached only when no ')' brings the depth to -1; the copied text, with '[' but no
            ' ']', is still returned with Fixed set.
            Fixed = True
            FixMethod = ModFixMethod.FixMethod.CS0117_Replace_Parens_With_Brackets
            Return s.ToString
        ElseIf name = "message" Then
            ' These three names get a fixed spelling through ModMain.TargetLineReplace, dot
            ' included, and do not reach FoundIt.
            lt = ModMain.TargetLineReplace(lt, ".message", ".Message")
            Fixed = True
            Return lt
        ElseIf name = "length" Then
            lt = ModMain.TargetLineReplace(lt, ".length", ".Length")
            Fixed = True
            Return lt
        ElseIf name = "ShutDownStyle" Then
            lt = ModMain.TargetLineReplace(lt, ".ShutDownStyle", ".ShutdownStyle")
            Fixed = True
            Return lt
        Else
            ' Upper-casing makes these matches case-insensitive. Each well-known case only sets
            ' newName and falls through to FoundIt.
            Select Case name.ToUpper
                Case "HTTPSERVERUTILITY"
                    ' '.HttpServerUtility' is removed from the line outright.
                    lt = ModMain.TargetLineReplace(lt, ".HttpServerUtility", "")
                    Fixed = True
                    Return lt
                Case "MSGBOX"
                    newName = "Interaction.MsgBox"
                    FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
                Case "IIF"
                    newName = "Interaction.IIf"
                    FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
                Case "LEFT"
                    newName = "Strings.Left"
                    FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
                Case "RIGHT"
                    newName = "Strings.Right"
                    FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
                Case "VBOK"
                    newName = "Microsoft.VisualBasic.Constants.vbOK"
                    FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
                Case "VBOKONLY"
                    newName = "Microsoft.VisualBasic.Constants.vbOKOnly"
                    FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
                Case "VBOKCANCEL"
                    newName = "Microsoft.VisualBasic.Constants.vbOKCancel"
                    FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
                Case "VBYES"
                    newName = "Microsoft.VisualBasic.Constants.vbYes"
                    FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
                Case "VBNO"
                    newName = "Microsoft.VisualBasic.Constants.vbNo"
                    FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
                Case "VBYESNO"
                    newName = "Microsoft.VisualBasic.Constants.vbYesNo"
                    FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
                Case "VBCRLF"
                    newName = "Microsoft.VisualBasic.Constants.vbCrLf"
                    FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
                Case "VBFALSE"
                    newName = "Microsoft.VisualBasic.Constants.vbFalse"
                    FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
                Case "VBTRUE"
                    newName = "Microsoft.VisualBasic.Constants.vbTrue"
                    FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
                Case Else
                    ' is this a case problem?

                    ' check that the type name has the exact same object name in it

                    Dim refType As Type
                    ' Looks up the type named in the error text in each referenced assembly and
                    ' takes the first member whose name matches ignoring case. A GetType exception
                    ' is treated like a type that is not found.
                    For Each asmref In Project.References.Contents
                        Try
                            refType = asmref.Assembly.Assembly.GetType(Me.TypeName)
                        Catch ex As Exception
                            refType = Nothing
                        End Try
                        If Not IsNothing(refType) Then
                            Dim mi() As System.Reflection.MemberInfo = refType.GetMembers
                            Dim m As System.Reflection.MemberInfo
                            For Each m In mi
                                If m.Name.ToUpper = name.ToUpper Then
                                    newName = m.Name
                                    FixMethod = ModFixMethod.FixMethod.CS0117_Bad_Case
                                    ' GoTo leaves both loops at once, with the reflected spelling
                                    ' in newName.
                                    GoTo FoundIt
                                End If
                            Next
                        End If
                    Next

                    Dim pos As Integer

                    ' Options one and two are only offered as candidates, never returned; pos > 2
                    ' requires at least two characters before the match.
                    pos = ModMain.InStrLast(LineAfterColumn, IdentifierName)

                    If pos > 2 Then
                        ' option one - Change the case of the first letter in the item
                        ' for things like when you are trying to use "object" or "string" and need an upper case S or O
                        '
                        Dim s1 As String = LineAfterColumn()
                        Dim s2 As New System.Text.StringBuilder
                        s2.Append(LineBeforeColumn)

                        ' The Mid statement replaces the one character at pos in the local copy s1
                        ' with its ChangeCase form.
                        Mid(s1, pos, 1) = ModMain.ChangeCase(Mid(s1, pos, 1))
                        s2.Append(s1)
                        AddAvailableLine(s2.ToString)
                    End If

                    pos = ModMain.InStrLast(LineAfterColumn, IdentifierName)

                    If pos > 2 Then
                        ' option two - remove the extra bit at the beginning of the line.
                        ' for things like when you started the line with the name of the object
                        ' and then referred to it again.
                        '
                        Dim s1 As String = LineAfterColumn()
                        Dim s2 As New System.Text.StringBuilder
                        s2.Append(LineBeforeColumn)

                        ' Left(s1, pos - 2) stops before the character just ahead of the match,
                        ' and Mid(s1, pos + length) resumes after the name, so that character and
                        ' the name are both cut out.
                        s2.Append(Left(s1, pos - 2))
                        s2.Append(Mid(s1, pos + IdentifierName.Length))
                        AddAvailableLine(s2.ToString)
                    End If

                    ' remove the name to it's left if any
                    pos = InStr(CompleteIdentifierName, ".")
                    If pos > 0 Then
                        s = New System.Text.StringBuilder
                        s.Append(LineBeforeColumn & Mid(LineAfterColumn, pos + 1))
                        AddAvailableLine(s.ToString)
                    End If

                    ' The rename candidate toggles the '_Renamed' suffix: 'foo_Renamed' becomes
                    ' 'foo', and any other name gains the suffix.
                    If IsRenamedTerm(name) Then
                        newName = UnrenameTerm(name)
                    Else
                        newName = name & "_Renamed"
                    End If

                    ' s is reset because it may still hold the qualifier-removal candidate.
                    s = New System.Text.StringBuilder
                    FixMethod = ModFixMethod.FixMethod.CS0117_Name_Rename

                    s.Append(Left(lt, i - 1) & newName)
                    s.Append(Right(remainder, remainder.Length - name.Length))
                    AddAvailableLine(s.ToString)
                    ' Every path reaching here has only queued candidates, so Fixed stays False
                    ' and the base FixLine result is returned.
                    Fixed = False
                    Return MyBase.FixLine
            End Select
        End If

FoundIt:
        ' A recased member or a ToString() call keeps its qualifier and dot. Otherwise the qualifier
        ' to the left of the dot is removed together with the dot, so newName replaces the whole
        ' qualified name, not only the member.
        If FixMethod = ModFixMethod.FixMethod.CS0117_Bad_Case OrElse newName.StartsWith("ToString().") Then
            s.Append(Left(lt, i - 1) & newName)
        Else
            ' identifierLength is measured backwards from the text before the dot, so Left(lt, i -
            ' 2 - identifierLength) keeps only what precedes the qualifier.
            identifierLength = ModMain.IdentifierLengthBackwords(Left(lt, i - 2))
            s.Append(Left(lt, i - 2 - identifierLength) & newName)
        End If
        ' Both forms end with the text after the original name, such as its arguments and the rest
        ' of the statement.
        s.Append(Right(remainder, remainder.Length - name.Length))
        Fixed = True
        Return s.ToString
    End Function

    Private Function IsWellKnownDefaultProperty() As Boolean
        ' Both the type word and the member word of the error text must match exactly.
        If TypeName() = "System.Data.DataRow" AndAlso IdentifierName() = "Item" Then Return True
        Return False
    End Function

    Private Function QualifyFormNameForDefault() As String
        ' Object reference not set to an instance of an object.
        ' the object referred to as "Form1" is undefined. 
        ' this checks for a class in this project and uses
        ' the fully qualified class name honoring namespaces
        ' so you see the full name of the form in IE.
        Dim l As String = LineBeforeColumn.Trim
        Dim identLenBack As Integer = IdentifierLengthBackwords(l)
        ' identName is the last identLenBack characters of the trimmed text before the column,
        ' minus the final one that sits right before the column.
        Dim identName As String = Mid(l, l.Length - identLenBack + 1, identLenBack - 1)
        Try
            ' The first project class whose name matches ignoring case supplies its fully
            ' qualified name. If none matches, or the scan throws and the exception goes to
            ' HandleException, the short name is used as is.
            For Each c As ClassLine In Project.ClassLines.Contents
                If String.Compare(c.Name.Value, identName, True) = 0 Then
                    identName = c.Name.FullyQualifiedName
                    Exit For
                End If
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
        ' Keeps whatever precedes the identifier, then appends the qualified name, a dot and the
        ' untouched text after the column.
        Dim result As String = IIf(l.Length > identLenBack, Left(l, l.Length - identLenBack), "")
        result &= identName & "." & LineAfterColumn()
        Return result

    End Function

    ''' <summary>
    ''' A second pass whose rewrites are always committed once the name is located. It knows only
    ''' four well-known names and retries the reflection case lookup. It then removes a module
    ''' prefix, and otherwise applies the '_Renamed' toggle directly instead of offering it as a
    ''' candidate.
    ''' </summary>
    Public Overrides Function RefixLine() As String
        Dim i As Integer


        ' get location of name
        i = IdentifierPos()

        Dim name As String = IdentifierName()
        Dim newName As String

        If IdentifierPos() < 1 Then
            ' unspecified signature problem, try to fix with generic 
            Return MyBase.FixLine
        End If
        Dim lt As String = LineText()
        Dim s As System.Text.StringBuilder
        Dim remainder As String = Mid(lt, i)

        s = New System.Text.StringBuilder

        Dim asmref As AssemblyReference

        Select Case name.ToUpper
            Case "MSGBOX"
                newName = "Interaction.MsgBox"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
            Case "IIF"
                newName = "Interaction.IIf"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
            Case "LEFT"
                newName = "Strings.Left"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
            Case "RIGHT"
                newName = "Strings.Right"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
            Case Else
                Dim refType As Type
                For Each asmref In Project.References.Contents
                    Try
                        refType = asmref.Assembly.Assembly.GetType(Me.TypeName)
                    Catch ex As Exception
                        refType = Nothing
                    End Try
                    If Not IsNothing(refType) Then
                        Dim mi() As System.Reflection.MemberInfo = refType.GetMembers
                        Dim m As System.Reflection.MemberInfo
                        For Each m In mi
                            If m.Name.ToUpper = name.ToUpper Then
                                newName = m.Name
                                FixMethod = ModFixMethod.FixMethod.CS0117_Bad_Case
                                GoTo FoundIt
                            End If
                        Next
                    End If
                Next
                ' wrong module prefix?

                Dim j As Integer
                ' remove the name to it's left if any
                j = InStr(CompleteIdentifierName, ".")
                ' Unlike FixLine, removing the qualifier up to the first dot is the committed fix
                ' here and ends the method.
                If j > 0 Then
                    s.Append(LineBeforeColumn & Mid(LineAfterColumn, j + 1))
                    Fixed = True
                    FixMethod = ModFixMethod.FixMethod.CS0117_Incorrect_Module_Prefix
                    Return s.ToString
                End If

                If IsRenamedTerm(name) Then
                    newName = UnrenameTerm(name)
                Else
                    newName = name & "_Renamed"
                End If

                FixMethod = ModFixMethod.FixMethod.CS0117_Name_Rename
        End Select

FoundIt:
        ' Here only the well-known names replace the qualifier and its dot; a recased or renamed
        ' member keeps them, since Left(lt, i - 1) ends at the dot.
        If FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case Then
            s.Append(Left(lt, i - 2 - ModMain.IdentifierLengthBackwords(Left(lt, i - 2))) & newName)
        Else
            s.Append(Left(lt, i - 1) & newName)
        End If
        s.Append(Right(remainder, remainder.Length - name.Length))
        Fixed = True
        Return s.ToString
    End Function

    Private Function UnrenameTerm(ByVal term As String) As String
        ' Expects IsRenamedTerm(term) to be True; cuts the eight-character suffix, so
        ' 'foo_Renamed' gives 'foo'.
        Return Left(term, term.Length - "_Renamed".Length)
    End Function

    Private Function IsRenamedTerm(ByVal term As String) As Boolean
        ' The length check rules out terms shorter than the suffix before Right is taken.
        If term.Length < "_Renamed".Length Then Return False
        If Right(term, "_Renamed".Length) = "_Renamed" Then Return True
        Return False
    End Function

    ''' <summary>
    ''' In a message shaped like "'System.Windows.Forms.Form' does not contain a definition for
    ''' 'Default'", words 0 and 7 are the type and the missing member, read by TypeName and by this
    ''' method.
    ''' </summary>
    Private Function IdentifierName() As String
        ' function name
        Return ErrorTextWord(7)
    End Function

    Private Function CompleteIdentifierName() As String
        Dim line As String = LineAfterColumn()
        ' Cuts LineAfterColumn to the length IdentifierLength reports, giving the possibly dotted
        ' name that starts at the column.
        Return Left(line, IdentifierLength(line))
    End Function

    Private Function TypeName() As String

        Return ErrorTextWord(0)

    End Function

    ''' <summary>
    ''' Returns the 1-based position of the member name in LineText, or 0. In an IsVS2005 project
    ''' the column may already point at the name. Otherwise the scan looks for a dot at parenthesis
    ''' depth zero followed by the name: with Column 5 and remainder 'obj.foo()', the dot is at i =
    ''' 4, so 'foo' starts at 4 + 5 = 9.
    ''' </summary>
    Private Function IdentifierPos() As Integer
        Dim s As String
        Dim parenDepth As Integer
        Dim lt As String

        lt = LineText()

        Dim remainder As String = Mid(lt, Column())

        If IsNothing(remainder) Then Return 0

        parenDepth = 0

        ' goes from the column being pointed at

        Dim identifier As String = IdentifierName()

        If Project.IsVS2005 AndAlso Left(remainder, identifier.Length) = identifier Then
            Return Column()
        End If
        For i = 1 To remainder.Length
            s = Mid(remainder, i, 1)
            Select Case s
                Case "("
                    parenDepth += 1
                Case ")"
                    parenDepth -= 1
                Case "."
                    ' Dots inside parentheses are skipped, so in 'a(b.foo).foo' only the last
                    ' '.foo' counts; once an unmatched ')' takes the depth below zero, no later
                    ' dot matches.
                    If parenDepth = 0 AndAlso Mid$(remainder, i + 1, identifier.Length) = identifier Then
                        Return i + Column()
                    End If
            End Select
        Next

        Return 0

    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0117"
    End Function

End Class
