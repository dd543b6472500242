''' <summary>
''' Each class handles one C# compiler error code raised against converted C# text, rewriting the
''' line at the reported position. FixLine returns the rewritten text and sets Fixed when it made a
''' change; otherwise it falls back to the base FixLine. The base-class helpers LineBeforeColumn and
''' LineAfterColumn split the line at the error column, and ErrorTextWord picks numbered words out
''' of the compiler message, such as the expected character, method name, argument count or literal
''' suffix. The CS1002 and CS1014 handlers also splice new TargetLine nodes into the linked list of
''' output lines. The CS1501 handler can offer extra candidate lines through AddAvailableLine.
''' </summary>
Public NotInheritable Class CompilerErrorCS1002
  Inherits CompilerError

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
    MyBase.New(ce, project)
  End Sub

  Public Overrides Function FixLine() As String
    ' These trimmed copies are used only for the pattern tests; the final fallback rebuilds the
    ' line from the untrimmed halves so the original spacing is kept.
    Dim sAfter As String = LineAfterColumn.Trim
    Dim sBefore As String = LineBeforeColumn.Trim
    ' A doubled assignment written as "=  =" (two spaces) is collapsed to a single "=" on the
    ' whole line before any column-based repair is tried.
    Dim i As Integer = ModMain.SearchTargetLineFor(LineText, "=  =")
    If i > 0 Then
      Dim sTargetLine As String = TargetLineReplace(LineText, "=  =", "=")
      Fixed = True
      Return sTargetLine
    End If
    ' Handles a call split across the column, e.g. before "x = Foo()" and after "Bar()();" gives
    ' "x = Foo Bar();".
    If sBefore Like "*()" AndAlso _
    sAfter Like "*()();*" Then
      Dim s As String = Left(sBefore, sBefore.Length - 2) & " "
      s &= Replace(sAfter, "()()", "()")
      Fixed = True
      Return s
    End If
    ' Any other text ending in "()" before the column is left to the base handler rather than
    ' getting a semicolon.
    If sBefore Like "*()" Then
      Return MyBase.FixLine
    End If
    ' A line holding only "}" gets a new ";" line linked in just before it: four pointer updates
    ' keep both directions of the list consistent, then PackLines runs.
    If Me.LineText().Trim() = "}" Then
      Dim tlNew As TargetLine = New TargetLine(";", LogicalLine())
      tlNew.PreviousTargetLine = TargetLine.PreviousTargetLine
      TargetLine.PreviousTargetLine.NextTargetLine = tlNew
      TargetLine.PreviousTargetLine = tlNew
      tlNew.NextTargetLine = TargetLine
      TargetLines().PackLines()
      Fixed = True
      Return MyBase.FixLine()
    End If
    Fixed = True
    ' Default repair: insert the missing ";" exactly at the error column.
    Return LineBeforeColumn() & ";" & LineAfterColumn()
  End Function

  Public Overrides Function ErrorNumber() As String
    Return "CS1002"
  End Function

End Class

Public NotInheritable Class CompilerErrorCS1003
  Inherits CompilerError

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
    MyBase.New(ce, project)
  End Sub

  Public Overrides Function FixLine() As String
    Dim sBefore As String = LineBeforeColumn()
    ' When "]" is expected and the text before the column ends in "[]", that pair becomes "()",
    ' e.g. "a[]" becomes "a()". The length check keeps Right from reading a shorter string.
    If Len(sBefore) >= 2 AndAlso CharExpected() = "]" AndAlso Right(sBefore, 2) = "[]" Then
      Fixed = True
      Return Left(sBefore, sBefore.Length - 2) & "()" & LineAfterColumn()
    End If
    ' If only ";" remains after the column, the expected character is inserted just before it.
    If LineAfterColumn() = ";" Then
      Fixed = True
      Return sBefore & CharExpected() & LineAfterColumn()
    End If
    Return MyBase.FixLine
  End Function

  Public Function CharExpected() As String
    ' The third word of the compiler message is taken as the expected character.
    Return ErrorTextWord(2)
  End Function

  Public Overrides Function ErrorNumber() As String
    Return "CS1003"
  End Function

End Class

Public NotInheritable Class CompilerErrorCS1001
  Inherits CompilerError

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
    MyBase.New(ce, project)
  End Sub

  Public Overrides Function FixLine() As String
    Dim sColumn As String = LineAfterColumn()
    ' An empty index "[ ]": trailing spaces before the column are dropped, and then both "[" and
    ' "]" are removed, so "a[ ]" becomes "a".
    If Left(sColumn, 1) = "]" Then
      Dim s1 As String = RTrim(LineBeforeColumn())
      If Right(s1, 1) = "[" Then
        Dim s2 As String = Left(s1, s1.Length - 1) & Right(sColumn, sColumn.Length - 1)
        Fixed = True
        Return s2
      End If
    End If
    Dim sLineBeforeColumn As String = LineBeforeColumn()
    ' A stray "[" directly before a member access such as "[.Name" is dropped, leaving ".Name".
    If sLineBeforeColumn.Length > 0 AndAlso Right(sLineBeforeColumn, 1) = "[" AndAlso _
    sColumn.Length > 0 AndAlso Left(sColumn, 1) = "." Then
      Fixed = True
      Return Left(sLineBeforeColumn, sLineBeforeColumn.Length - 1) & sColumn
    End If
    Return MyBase.FixLine
  End Function

  Public Overrides Function ErrorNumber() As String
    Return "CS1001"
  End Function

End Class

Public NotInheritable Class CompilerErrorCS1026
  Inherits CompilerError

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
    MyBase.New(ce, project)
  End Sub

  Public Overrides Function FixLine() As String
    Dim sBefore As String = LineBeforeColumn()
    ' A doubled "ref ref " keeps a single "ref ": only the last four characters, "ref ", are cut.
    If sBefore Like "*ref ref " Then
      Dim s As String = Left(sBefore, sBefore.Length - 4) & LineAfterColumn()
      Fixed = True
      Return s
    End If
    ' A trailing "&" before ")" is dropped, so "f(x&)" becomes "f(x)".
    If sBefore Like "*&)" Then
      Fixed = True
      Return Left(sBefore, sBefore.Length - 2) & ")" & LineAfterColumn()
    End If
    Dim sLineText As String = LineText()
    ' Column is 1-based, as Mid expects; a "]" at that position is swapped for ")" and the rest of
    ' the line is kept.
    If Mid(sLineText, Column(), 1) = "]" Then
      Dim sTargetLine As String = Left(sLineText, Column() - 1) & ")" & Right(sLineText, sLineText.Length - Column())
      Fixed = True
      Return sTargetLine
    End If
    Fixed = True
    ' Fallback: insert the expected ")" at the error column and mark the error fixed.
    Return LineBeforeColumn() & ")" & LineAfterColumn()
  End Function

  Public Overrides Function ErrorNumber() As String
    Return "CS1026"
  End Function
End Class

Public Class CompilerErrorCS1031
  Inherits CompilerError

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
    MyBase.New(ce, project)
  End Sub

  Public Overrides Function ShouldIgnore() As Boolean
    ' Exactly this one trimmed line is reported as ignorable; any other text is handled by
    ' FixLine.
    If LineText.Trim = "myType = typeof(new.frmMain;" Then
      Return True
    End If
    Return False
  End Function

  Public Overrides Function ErrorNumber() As String
    Return "CS1031"
  End Function

  Public Overrides Function FixLine() As String
    Dim sLine As String = LineText.Trim
    ' Both patterns have 15-character prefixes ("public ;static " and "static ;public "), so Mid
    ' from 16 keeps the rest of the declaration behind a normalised "public static ".
    If sLine Like "public ;static *" OrElse _
    sLine Like "static ;public *" Then
      Fixed = True
      Return "public static " & Mid(sLine, 16)
    End If
    Return MyBase.FixLine()
  End Function

End Class

Public NotInheritable Class CompilerErrorCS1501
  Inherits CompilerError

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
    MyBase.New(ce, project)
  End Sub

  Public Overrides Function FixLine() As String
    ' A line ending in an open "(" is closed with ");" before any argument analysis.
    If Right(Trim(LineText), 1) = "(" Then
      Fixed = True
      Return Trim(LineText) & ");"
    End If
    Dim s As String = HandleWellKnownCases()
    If Fixed Then
      Return s
    End If
    ' These two steps can set Fixed and register extra candidate lines. If Fixed is already set,
    ' whatever RemoveParenthesis returns is used as the result.
    HandleFunctionReturningArray()
    AddTypeMissing()
    s = RemoveParenthesis()
    If Fixed Then
      Return s
    End If
    Return MyBase.FixLine
  End Function

  Private Function RemoveParenthesis() As String
    ' Applies only when the message says zero arguments. Example: after-text "obj.Foo().Bar"
    ' offers "Foo().Bar" as a candidate and returns "obj.Foo.Bar" with the empty "()" removed.
    If NbrArguments() = 0 Then
      Dim sAfter As String = LineAfterColumn()
      Dim i As Integer = InStr(sAfter, "(")
      If i Then
        Dim j As Integer = InStr(sAfter, ".")
        If j AndAlso j < i Then
          Dim s As String = LineBeforeColumn() & Mid(sAfter, j + 1)
          AddAvailableLine(s)
        End If
        If Mid(sAfter, i + 1, 1) = ")" Then
          Dim s As String = LineBeforeColumn() & Left(sAfter, i - 1) & Right(sAfter, sAfter.Length - i - 1)
          Fixed = True
          Return s
        End If
      End If
    End If
    Return MyBase.FixLine()
  End Function

  Private Sub AddTypeMissing()
    ' Calls reported with 30 or more arguments get no extra Type.Missing candidate.
    If NbrArguments() >= 30 Then
      Return
    End If
    AddAvailableLine(AddTypeMissingArgument)
  End Sub

  Private Sub HandleFunctionReturningArray()
    ' Only calls with one to three arguments are turned into array indexing.
    If NbrArguments() >= 4 Then
      Return
    End If
    If NbrArguments() = 0 Then
      Return
    End If
    Dim idr As IdentifierReferenceToken = Me.IdentifierReferenceToken
    If idr Is Nothing Then
      Return
    End If
    ' A definition with a known non-array type, or one that converts to EnumMemberNameToken, stops
    ' the rewrite. A failed conversion throws and is ignored, so the check continues.
    If Not idr.Definition Is Nothing Then
      If Not idr.Definition.Type Is Nothing AndAlso Not idr.Definition.Type.IsArray Then
        Return
      End If
      Try
        Dim e As EnumMemberNameToken = idr.Definition
        Return
      Catch
      End Try
    End If
    ' A single argument whose definition is typed System.String is not turned into an index; any
    ' exception while probing is swallowed and the rewrite goes ahead.
    Try
      If idr.CallingArguments.ContentsCount = 1 Then
        Dim al As ArgumentCollection = idr.CallingArguments.Contents(0)
        Dim idr2 As IdentifierReferenceToken = al.Contents(0)
        If idr2.Definition.Type.FullName = "System.String" Then
          Return
        End If
      End If
    Catch
    End Try
    Me.ChangeToFunctionWithNoArgsReturningArray()
  End Sub

  Private Function HandleWellKnownCases() As String
    Dim s As String
    ' Known method and argument-count pairs get an appended Type.Missing argument. If nothing
    ' matches, the function returns Nothing without setting Fixed.
    Select Case MethodName()
      Case "Dir"
        ' Dir with one argument gets ", FileAttribute.Normal" after that argument. For "x =
        ' Dir(p);", InStr gives 5, and if ExpressionLength returns 1 then i becomes 9, giving "x =
        ' Dir(p, FileAttribute.Normal);".
        If NbrArguments() = 1 Then
          Dim sAfter As String = LineAfterColumn()
          Dim i As Integer = InStr(sAfter, "Dir(")
          If i Then
            Dim l As Integer = ExpressionLength(Mid(sAfter, i + 4))
            i = i + 3 + l
            s = LineBeforeColumn() & Left(sAfter, i) & ", FileAttribute.Normal" & Right(sAfter, sAfter.Length - i)
            Fixed = True
            Return s
          End If
        End If

      Case "get_Range"
        If NbrArguments() = 1 Then
          Return AddTypeMissingArgument()
        End If

      Case "Speak"
        If NbrArguments() = 1 Then
          Return AddTypeMissingArgument()
        End If

      Case "Show"
        If NbrArguments() = 0 Then
          Return AddTypeMissingArgument()
        End If

      Case "MoveTo"
        If NbrArguments() = 2 Then
          Return AddTypeMissingArgument()
        End If

      Case "Add"
        If NbrArguments() = 0 Then
          Return AddTypeMissingArgument()
        End If

      Case "StopAll"
        If NbrArguments() = 0 Then
          Return AddTypeMissingArgument()
        End If

      Case "Hide"
        If NbrArguments() = 0 Then
          Return AddTypeMissingArgument()
        End If

      Case "LBound"
        If NbrArguments() = 1 Then
          Return AddTypeMissingArgument()
        End If

      Case "UBound"
        If NbrArguments() = 1 Then
          Return AddTypeMissingArgument()
        End If

    End Select
  End Function

  Private Function IdentifierReferenceToken() As IdentifierReferenceToken
    Try
      ' Only the last term of the method name is compared, ignoring case, and the first matching
      ' identifier reference token in the logical line wins.
      Dim sName As String = LastTerm(MethodName)
      For Each t As Token In LogicalLine.Tokens.Contents
        If t.IsIdentifierReferenceToken Then
          If LastTerm(t.Value).ToUpper() = sName.ToUpper Then
            Return t
          End If
        End If
      Next
      Return Nothing
    Catch ex As Exception
      HandleException(ex)
      Return Nothing
    End Try
  End Function

  Private Sub ChangeToFunctionWithNoArgsReturningArray()
    Try
      Dim sText As String = LineAfterColumn()
      ' Among the occurrences of the method name, the first one whose argument count equals the
      ' reported count is used; otherwise the search starts at position 1.
      Dim al As ArrayList = AllTargetLineMatchesFor(sText, MethodName())
      Dim i As Integer = 1
      If al.Count Then
        For Each j As Integer In al
          If CountArguments(Mid(sText, j)) = NbrArguments() Then
            i = j
            Exit For
          End If
        Next
      End If
      ' i becomes the 1-based position just after "(", so i - 2 is the 0-based index of "(" passed
      ' to FindMatchingRightParen. Example: "f(a) + 1" gives i = 3, j = 3, argument "a" and the
      ' candidate "f()[a] + 1".
      i = i + InStr(Mid(sText, i), "(")
      If i <> 0 Then
        Dim sNew As String = LineBeforeColumn() & Left(sText, i - 1) & ")["
        Dim j As Integer = FindMatchingRightParen(sText, i - 2)
        If j = -1 Then
          Return
        End If
        Dim sArg As String = Mid(sText, i, j - i + 1)
        ' Arguments ending in Type.Missing, .Text or .ToString are left as call arguments and not
        ' turned into an index.
        If sArg Like "*Type.Missing" OrElse _
        sArg Like "*.Text" OrElse _
        sArg Like "*.ToString" Then
          Return
        End If
        sNew &= sArg
        sNew = sNew & "]" & Mid(sText, j + 2)
        Fixed = True
        AddAvailableLine(sNew)
      End If
    Catch ex As Exception
    End Try
  End Sub

  Private Function AddTypeMissingArgument() As String
    Return AddArgument("Type.Missing")
  End Function

  Private Function AddNullArgument() As String
    Return AddArgument("null")
  End Function

  Private Function AddArgument(ByVal s As String) As String
    Try
      Dim sText As String = LineAfterColumn()
      ' Same occurrence selection as in ChangeToFunctionWithNoArgsReturningArray, so the argument
      ' goes into the call whose argument count matches the message.
      Dim alTargetLineMatches As ArrayList = AllTargetLineMatchesFor(sText, MethodName())
      Dim i As Integer = 1
      If alTargetLineMatches.Count Then
        For Each j As Integer In alTargetLineMatches
          If CountArguments(Mid(sText, j)) = NbrArguments() Then
            i = j
            Exit For
          End If
        Next
      End If
      i = i + InStr(Mid(sText, i), "(")
      If i = 0 Then
        Return LineBeforeColumn() & sText
      End If
      ' i becomes the 0-based index of the matching ")", so Left(sText, i) ends just before it.
      ' Example: "Show();" with zero arguments gives "Show(Type.Missing);"; with arguments, ", "
      ' is prefixed first.
      i = FindMatchingRightParen(sText, i - 2)
      If i = -1 Then
        Return LineBeforeColumn() & sText
      End If
      Dim sNew As String
      If NbrArguments() = 0 Then
        sNew = s
      Else
        sNew = ", " & s
      End If
      Fixed = True
      Return LineBeforeColumn() & Left(sText, i) & sNew & Right(sText, sText.Length - i)
    Catch ex As Exception
      ' On an exception the line is returned unchanged and Fixed is not set.
      Return LineBeforeColumn() & LineAfterColumn()
    End Try
  End Function

  Private Function MethodName() As String
    ' The fifth message word is taken as the method name, and the seventh as the argument count.
    Return ErrorTextWord(4)
  End Function

  Private Function NbrArguments() As Integer
    Return CInt(ErrorTextWord(6))
  End Function

  Public Overrides Function ErrorNumber() As String
    Return "CS1501"
  End Function
End Class

Public NotInheritable Class CompilerErrorCS1014
  Inherits CompilerError

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
    MyBase.New(ce, project)
  End Sub

  Public Overrides Function FixLine() As String
    Fixed = True
    ' A new "}" line is linked in just before the current target line, updating both neighbours'
    ' pointers.
    Dim tNext As TargetLine = TargetLine
    Dim tNew As New TargetLine("}", LogicalLine)
    tNew.NextTargetLine = tNext
    tNew.PreviousTargetLine = tNext.PreviousTargetLine
    tNext.PreviousTargetLine.NextTargetLine = tNew
    tNext.PreviousTargetLine = tNew
    Fixed = True
    Return MyBase.FixLine
  End Function

  ''' <summary>
  ''' Returning True reports this repair as forced.
  ''' </summary>
  Protected Overrides Function ForceFix() As Boolean
    Return True
  End Function

  Public Overrides Function ErrorNumber() As String
    Return "CS1014"
  End Function

End Class

Public NotInheritable Class CompilerErrorCS0664
  Inherits CompilerError

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
    MyBase.New(ce, project)
  End Sub

  Public Overrides Function FixLine() As String
    Dim sLine As String = LineAfterColumn()
    ' The suffix from the 14th message word goes right after the token at the column. For example,
    ' if the token is "1.5" and the suffix is "F", "1.5)" becomes "1.5F)".
    Dim l As Integer = IdentifierLength(sLine)
    Dim s As String = LineBeforeColumn() & Left(sLine, l) & Suffix() & Mid(sLine, l + 1)
    Fixed = True
    InsertConversionNote(ConversionNoteType.Suffix_added_to_double_literal)
    Return s
  End Function

  Public Function Suffix() As String
    Return ErrorTextWord(13)
  End Function

  Public Overrides Function ErrorNumber() As String
    Return "CS0664"
  End Function

End Class

Public Class CompilerErrorCS1017
  Inherits CompilerError

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
    MyBase.New(ce, project)
  End Sub

  Public Overrides Function ErrorNumber() As String
    Return "CS1017"
  End Function

  Public Overrides Function FixLine() As String
    Dim s As String
    Try
      ' The decision depends on the target line at index 1 of this logical line. If that line's
      ' CommentOutCatchBlock returns True, its text becomes the fix and a conversion note is
      ' recorded.
      Dim tl As TargetLine = LogicalLine.TargetLines()(1)
      If tl.CommentOutCatchBlock Then
        Fixed = True
        InsertConversionNote(ConversionNoteType.Duplicate_empty_catch_block_commented_out)
        s = tl.Text
      Else
        s = MyBase.FixLine()
      End If
    Catch ex As Exception
      ' If anything fails, such as there being no line at that index, the exception is handled and
      ' the base repair is used.
      HandleException(ex)
      s = MyBase.FixLine()
    End Try
    Return s
  End Function

End Class
