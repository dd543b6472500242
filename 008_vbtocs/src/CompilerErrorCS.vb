''' <summary>
''' Repairs C# lines produced by conversion. Each class handles one compiler diagnostic, identified
''' by the code its ErrorNumber returns. FixLine either returns replacement text and sets Fixed, or
''' falls back to the base FixLine. Some repairs also link a new TargetLine into the doubly linked
''' list just before the current line (CS1014, CS1503). Others queue alternative candidate lines
''' through AddAvailableLine (CS1501). Details are read from the compiler's error text by word
''' position through ErrorTextWord. CS1503 parses its source and target types in its constructor, so
''' those must exist before FixLine runs.
''' </summary>
Public NotInheritable Class CompilerErrorCS1003
    Inherits CompilerError
    Public Sub New()

    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub

    ''' <summary>
    ''' The first branch applies when "]" is expected and the text before the column ends in "[]":
    ''' it swaps those two brackets for "()", so "foo[]" becomes "foo()". The second branch applies
    ''' when the text after the column is exactly ";": it inserts the expected character just before
    ''' that semicolon, so "foo(a" with ";" after and ")" expected becomes "foo(a);". Otherwise the
    ''' base handler decides.
    ''' </summary>
    Public Overrides Function FixLine() As String
        Dim lbc As String = LineBeforeColumn()

        If Len(lbc) >= 2 AndAlso CharExpected() = "]" AndAlso Right(lbc, 2) = "[]" Then
            Fixed = True
            Return Left(lbc, lbc.Length - 2) & "()" & LineAfterColumn()
        ElseIf LineAfterColumn() = ";" Then
            Fixed = True
            Return lbc & CharExpected() & LineAfterColumn()
        Else
            Return MyBase.FixLine()
        End If
    End Function

    Public Function CharExpected() As String
        ' The expected character is the error-text word at index 2, in whatever form ErrorTextWord
        ' returns it.
        Return ErrorTextWord(2)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1003"
    End Function
End Class

Public NotInheritable Class CompilerErrorCS1014
    Inherits CompilerError

    Public Sub New()

    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub

    ''' <summary>
    ''' The current line's text is left unchanged; a separate "}" line is linked in directly above
    ''' it, and the base result is returned.
    ''' </summary>
    Public Overrides Function FixLine() As String
        'The compile reported a missing }.
        Fixed = True
        Dim curLine As TargetLine = Me.TargetLine
        Dim newline As New TargetLine("}", Me.LogicalLine)
        ' The new line takes its links from curLine's old predecessor before
        ' curLine.PreviousTargetLine is overwritten. Doing the last assignment first would make
        ' the new line point back at itself. A current line with no predecessor fails at the
        ' next-but-one step.
        newline.NextTargetLine = curLine
        newline.PreviousTargetLine = curLine.PreviousTargetLine
        curLine.PreviousTargetLine.NextTargetLine = newline
        curLine.PreviousTargetLine = newline
        Fixed = True
        Return MyBase.FixLine()
    End Function

    Protected Overrides Function ForceFix() As Boolean
        ' Overrides the base hook to answer True unconditionally for this error.
        Return True
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1014"
    End Function
End Class

Public Class CompilerErrorCS1017
    Inherits CompilerError
    Public Sub New()

    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "CS1017"
    End Function

    Public Overrides Function FixLine() As String
        Try
            ' Uses the entry at index 1 of the logical line's TargetLines collection as the line
            ' holding the catch block. A collection too short for that index throws, which is
            ' caught below.
            Dim targetline As TargetLine = CType(Me.LogicalLine.TargetLines.Item(1), TargetLine)
            If targetline.CommentOutCatchBlock() Then
                Fixed = True
                InsertConversionNote(ModConversionNoteType.ConversionNoteType.Duplicate_empty_catch_block_commented_out)
                ' The conversion note is recorded before the commented-out text is returned as the
                ' replacement line.
                Return targetline.Text
            Else
                Return MyBase.FixLine
            End If
        Catch ex As Exception
            ' Any exception is passed to HandleException and the base FixLine result is returned,
            ' so a failed attempt never propagates.
            HandleException(ex)
            Return MyBase.FixLine
        End Try
    End Function
End Class

Public Class CompilerErrorCS1031
    Inherits CompilerError
    Public Sub New()

    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub

    Public Overrides Function ShouldIgnore() As Boolean
        ' Only this exact trimmed text is ignored; every other CS1031 line goes on to FixLine.
        If LineText.Trim = "myType = typeof(new.frmMain;" Then
            Return True
        End If
        Return False
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1031"
    End Function

    Public Overrides Function FixLine() As String
        Dim s As String = LineText().Trim
        ' Both prefixes "public ;static " and "static ;public " are 15 characters long, so Mid
        ' from 16 keeps the rest. For example, "public ;static int x;" becomes "public static int
        ' x;".
        If s Like "public ;static *" OrElse s Like "static ;public *" Then
            Dim newline As String = "public static " & Mid(s, 16)
            Fixed = True
            Return newline
        Else
            Return MyBase.FixLine()
        End If
    End Function
End Class

Public NotInheritable Class CompilerErrorCS1026
    Inherits CompilerError
    Public Sub New()

    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim sLineBeforeColumn As String = LineBeforeColumn()
        ' Two adjacent "ref " keywords are cut down to one by dropping the last 4 characters. For
        ' example, "foo(ref ref " followed by "x);" becomes "foo(ref x);".
        If sLineBeforeColumn Like "*ref ref " Then
            Dim newline As String = Left(sLineBeforeColumn, sLineBeforeColumn.Length - 4) & LineAfterColumn()
            Fixed = True
            Return newline
        ElseIf sLineBeforeColumn Like "*&)" Then
            Fixed = True
            Return Left(sLineBeforeColumn, sLineBeforeColumn.Length - 2) & ")" & LineAfterColumn
        Else
            'Expected ")"
            'The most common error is to have a * ] instead of * ) in a function call.
            Dim sLine As String = LineText()
            ' Column is 1-based here. For example, with "f(a];" and column 4, the "]" is replaced:
            ' Left gives "f(a", and Right takes 5-4=1 character, ";", giving "f(a);". Every branch
            ' sets Fixed, so this class never defers to the base handler.
            If Mid(sLine, Column(), 1) = "]" Then
                Dim newline = Left(sLine, Column() - 1) & ")" & Right(sLine, sLine.Length - Column())
                Fixed = True
                Return newline
            Else
                Fixed = True
                Return LineBeforeColumn() & ")" & LineAfterColumn()
            End If
        End If
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1026"
    End Function
End Class

Public NotInheritable Class CompilerErrorCS1501
    Inherits CompilerError
    Public Sub New()

    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        ' A call left open at the end of the line is closed, so "foo(" becomes "foo();".
        If Right(Trim(LineText()), 1) = "(" Then
            Fixed = True
            Return Trim(LineText()) & ");"
        End If
        ' HandleWellKnownCases returns Nothing when no case applies. Fixed is only set when it
        ' really produced a line.
        Dim newline As String = HandleWellKnownCases()
        If Fixed Then Return newline
        ' These two steps return nothing directly; they queue candidate lines through
        ' AddAvailableLine. The array rewrite can also set Fixed. In that case the check after
        ' RemoveParenthesis returns whatever that call gave, even the base result.
        HandleFunctionReturningArray()
        AddTypeMissing()
        newline = RemoveParenthesis()
        If Fixed Then Return newline

        Return MyBase.FixLine()
    End Function

    Private Function RemoveParenthesis() As String
        ' Only applies when the error reports zero arguments and the text after the column
        ' contains a "(".
        If NbrArguments() <> 0 Then Return MyBase.FixLine()
        Dim lac As String = LineAfterColumn()
        Dim ipar As Integer = InStr(lac, "(")
        If ipar = 0 Then Return MyBase.FixLine()
        Dim idot As Integer = InStr(lac, ".")
        ' When a dot comes before the first "(", a candidate is queued with everything up to and
        ' including that dot removed. For example, "tc.TableName.AcceptChanges();" yields
        ' "TableName.AcceptChanges();".
        If idot <> 0 AndAlso idot < ipar Then
            'For a line like tc.TableName.AcceptChanges();, we only want to get in here once to avoid
            'an infinite loop, so add the line on the second call.
            Dim newline As String = LineBeforeColumn() & Mid(lac, idot + 1)
            AddAvailableLine(newline)
        End If
        ' An empty "()" pair is deleted. For example, lac "Count();" has ipar 6, so Left gives
        ' "Count" and Right takes 8-6-1=1 character, ";", giving "Count;".
        If Mid(lac, ipar + 1, 1) = ")" Then
            Dim newline As String = LineBeforeColumn() & Left(lac, ipar - 1) & Right(lac, lac.Length - ipar - 1)
            Fixed = True
            Return newline
        End If
        Return MyBase.FixLine()
    End Function

    Private Sub AddTypeMissing()
        ' The Type.Missing candidate is only queued when the reported count is below 30.
        ' AddTypeMissingArgument may itself set Fixed on success.
        If NbrArguments() < 30 Then AddAvailableLine(AddTypeMissingArgument())
    End Sub

    Private Sub HandleFunctionReturningArray()
        ' Only calls reported with 1 to 3 arguments are considered. The definition's type must be
        ' an array or unknown (Nothing).
        If NbrArguments() >= 4 OrElse NbrArguments() = 0 Then Exit Sub
        Dim IRTok As IdentifierReferenceToken = IdentifierReferenceToken()
        If IRTok Is Nothing OrElse IRTok.Definition Is Nothing Then Exit Sub
        If IRTok.Definition.Type IsNot Nothing AndAlso Not IRTok.Definition.Type.IsArray Then Exit Sub
        Try
            ' The cast works as a test. If the definition is an enum member, the cast succeeds and
            ' nothing changes. Any other definition throws, and the Catch performs the rewrite.
            Dim em As EnumMemberNameToken = CType(IRTok.Definition, EnumMemberNameToken)
        Catch
            'The most common mistake is to use a method in a VB.NET app, when a VB6 property was
            'used in the original VB6 app.  So we change ^the function call with no args&
            'to ^the function call with no arguments and array () index&.
            Try
                ' A single argument whose identifier is a System.String ends the attempt. Any
                ' failure while checking this is swallowed and the rewrite still goes ahead.
                If IRTok.CallingArguments.ContentsCount = 1 Then
                    Dim ac As ArgumentCollection = CType(IRTok.CallingArguments().Item(0), ArgumentCollection)
                    Dim irt2 As IdentifierReferenceToken = CType(ac.Item(0), IdentifierReferenceToken)
                    If irt2.Definition.Type.FullName = "System.String" Then Exit Sub
                End If
            Catch
            End Try
            ChangeToFunctionWithNoArgsReturningArray()
        End Try
    End Sub

    Private Function HandleWellKnownCases() As String
        ' Dispatch is on the method name and the argument count from the error text. Only the
        ' listed name-and-count pairs get a change; anything else returns Nothing with Fixed
        ' untouched.
        Dim mn As String = MethodName()
        If mn = "Dir" Then
            If NbrArguments() <> 1 Then Exit Function
            Dim lac As String = LineAfterColumn()
            Dim idx As Integer = InStr(lac, "Dir(")
            If idx <> 0 Then
                ' idx is moved onto the last character of Dir's first argument. For example, with
                ' "Dir(path);", idx 1, and ExpressionLength reporting 4, idx becomes 8. Left gives
                ' "Dir(path", and Right keeps ");". The result is "Dir(path,
                ' FileAttribute.Normal);".
                Dim length As Integer = ExpressionLength(Mid(lac, idx + 4))
                idx = idx + 3 + length
                Dim newline As String = LineBeforeColumn() & Left(lac, idx) & ", FileAttribute.Normal" & Right(lac, lac.Length - idx)
                Fixed = True
                Return newline
            End If
        ElseIf mn = "get_Range" Then
            If NbrArguments() = 1 Then Return AddTypeMissingArgument()
        ElseIf mn = "Speak" Then
            If NbrArguments() = 1 Then Return AddTypeMissingArgument()
        ElseIf mn = "Show" Then
            If NbrArguments() = 0 Then Return AddTypeMissingArgument()
        ElseIf mn = "MoveTo" Then
            If NbrArguments() = 2 Then Return AddTypeMissingArgument()
        ElseIf mn = "Add" Then
            If NbrArguments() = 0 Then Return AddTypeMissingArgument()
        ElseIf mn = "StopAll" Then
            If NbrArguments() = 0 Then Return AddTypeMissingArgument()
        ElseIf mn = "Hide" Then
            If NbrArguments() = 0 Then Return AddTypeMissingArgument()
        ElseIf mn = "LBound" Then
            If NbrArguments() = 1 Then Return AddTypeMissingArgument()
        ElseIf mn = "UBound" Then
            If NbrArguments() = 1 Then Return AddTypeMissingArgument()
        End If
    End Function

    Private Function IdentifierReferenceToken() As IdentifierReferenceToken
        Try
            ' Names are compared by LastTerm and case-insensitively. The first matching token on
            ' the logical line wins. No match, or an exception, gives Nothing.
            Dim methodnam As String = LastTerm(MethodName())
            'Find the irt that references this function.
            Dim token As Token
            For Each token In LogicalLine.Tokens.Contents
                If token.IsIdentifierReferenceToken AndAlso LastTerm(token.Value).ToUpper = methodnam.ToUpper Then
                    Return CType(token, IdentifierReferenceToken)
                End If
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Function

    Private Sub ChangeToFunctionWithNoArgsReturningArray()
        'The developer has a function with no args returning array (and maybe having args).
        'The developer called the function in the VB6 app with no args but an index.
        'Change from:
        '   Me.Collection.GetBlah(3).Close()
        'to:
        '   Me.Collection.GetBlah()(3).Close()
        'VB6's "Me.Collection.Item(3).Close()" line returns:
        '   CS1501: No overload for method 'Item' takes '1' arguments.
        Try
            Dim lac As String = LineAfterColumn()
            Dim icol As Integer = 1
            ' Among the places where the method name appears in lac, the first whose argument
            ' count equals the reported count is used. The default is position 1.
            Dim allMatches As ArrayList = AllTargetLineMatchesFor(lac, MethodName)
            If allMatches.Count <> 0 Then
                For Each index As Integer In allMatches
                    If CountArguments(Mid(lac, index)) = NbrArguments Then
                        icol = index
                        Exit For
                    End If
                Next
            End If
            ' After this addition, icol is the 1-based position just past the "(", where the first
            ' argument begins.
            icol += InStr(Mid(lac, icol), "(")
            If icol <> 0 Then
                Dim newstr As String = LineBeforeColumn() & Left(lac, icol - 1) & ")["
                ' icol-2 is the zero-based index of the "(". For example, with lac
                ' "GetBlah(3).Close();", icol is 9. If the match is found at 9, arg is "3" and the
                ' result is "GetBlah()[3].Close();", which is queued, not returned.
                Dim iLastParen As Integer = FindMatchingRightParen(lac, icol - 2)
                If iLastParen = -1 Then Exit Sub
                Dim arg As String = Mid(lac, icol, iLastParen - icol + 1)
                If arg Like "*Type.Missing" OrElse arg Like "*.Text" OrElse arg Like "*.ToString" Then
                    '&Type.Missing& is equivalent to passing nothing.
                    '"*.Text" is passing the .Text property like Me.Combo1.Text, so there's no point in changing the method.
                Else
                    newstr = newstr & arg & "]" & Mid(lac, iLastParen + 2)
                    Fixed = True
                    AddAvailableLine(newstr)
                End If
            End If
        Catch
        End Try
    End Sub

    Private Function AddTypeMissingArgument() As String
        Return AddArgument("Type.Missing")
    End Function
    Private Function AddNullArgument() As String
        Return AddArgument("null")
    End Function

    ''' <summary>
    ''' The call is located the same way as in the array rewrite. The new argument goes just before
    ''' its closing paren, with ", " in front only when the call already has arguments. For example,
    ''' "Show();" with 0 arguments: num becomes 6. If FindMatchingRightParen returns 5, the result
    ''' is "Show(Type.Missing);".
    ''' </summary>
    Private Function AddArgument(ByVal s As String) As String
        'This function is often called more than once... so make sure the new line being
        'added isn't already available as a new line.
        Try
            Dim lac As String = LineAfterColumn()
            Dim allMatches As ArrayList = AllTargetLineMatchesFor(lac, MethodName)
            Dim num As Integer = 1
            If allMatches.Count <> 0 Then
                For Each index As Integer In allMatches
                    If CountArguments(Mid(lac, index)) = NbrArguments Then
                        num = index
                        Exit For
                    End If
                Next
            End If
            'num will be greater than 0 unless the compiler error is about the wrong number of args in the
            'call to a function in a .NET .dll
            num += InStr(Mid(lac, num), "(")
            If num <> 0 Then
                num = FindMatchingRightParen(lac, num - 2)

                ' On every failure path the line is returned unchanged and Fixed stays as it was.
                If num = -1 Then
                    'Something went wrong, so return an unchanged line
                    Return LineBeforeColumn() & lac
                End If

                Dim insert As String
                If NbrArguments() = 0 Then
                    insert = s
                Else
                    insert = ", " & s
                End If

                Fixed = True
                Return LineBeforeColumn() & Left(lac, num) & insert & Right(lac, lac.Length - num)
            End If
            Return LineBeforeColumn() & lac
        Catch
            Return LineBeforeColumn() & LineAfterColumn()
        End Try
    End Function

    Private Function MethodName() As String
        ' The method name is the error-text word at index 4, and the argument count is the word at
        ' index 6. A count that CInt cannot convert throws.
        Return ErrorTextWord(4)
    End Function
    Private Function NbrArguments() As Integer
        'Note that this can return wrong results (when 5 is returned, it often means
        '5 or more when the compilerror says more than 4).
        Return CInt(ErrorTextWord(6))
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS1501"
    End Function
End Class

Public NotInheritable Class CompilerErrorCS1503
    Inherits CompilerError

    ''' <summary>
    ''' These six values are filled by ParseTypes through the properties. The parameterless
    ''' constructor leaves them unset, and text without the expected pattern leaves them
    ''' Nothing/False.
    ''' </summary>
    Private m_FromType As String
    Private m_ToType As String
    Private m_FromTypeIsRef As Boolean
    Private m_ToTypeIsRef As Boolean
    Private m_FromTypeIsOut As Boolean
    Private m_ToTypeIsOut As Boolean

    Public Sub New()

    End Sub
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.new(ce, project)
        ParseTypes()
    End Sub
    Public Property FromType() As String
        Get
            Return m_FromType
        End Get
        Set(ByVal Value As String)
            m_FromType = Value
        End Set
    End Property
    Private Function FromTypeLastTerm() As String
        Return LastTerm(FromType)
    End Function
    Public Property ToType() As String
        Get
            Return m_ToType
        End Get
        Set(ByVal Value As String)
            m_ToType = Value
        End Set
    End Property
    Public Property FromTypeIsRef() As Boolean
        Get
            Return m_FromTypeIsRef
        End Get
        Set(ByVal Value As Boolean)
            m_FromTypeIsRef = Value
        End Set
    End Property
    Public Property ToTypeIsRef() As Boolean
        Get
            Return m_ToTypeIsRef
        End Get
        Set(ByVal Value As Boolean)
            m_ToTypeIsRef = Value
        End Set
    End Property
    Public Property FromTypeIsOut() As Boolean
        Get
            Return m_FromTypeIsOut
        End Get
        Set(ByVal Value As Boolean)
            m_FromTypeIsOut = Value
        End Set
    End Property
    Public Property ToTypeIsOut() As Boolean
        Get
            Return m_ToTypeIsOut
        End Get
        Set(ByVal Value As Boolean)
            m_ToTypeIsOut = Value
        End Set
    End Property
    ''' <summary>
    ''' The text around the column is first normalised by moving typeof and cast parens and
    ''' unwrapping redundant argument parens. Any old ref/out modifier is then stripped. One rewrite
    ''' follows, in this order: out target, null passed to ref, other ref target, or explicit
    ''' conversion.
    ''' </summary>
    Public Overrides Function FixLine() As String
        'Error message says Argument x: cannot convert from type1 to type2.

        'Handles:
        'error CS1503: Argument '2' cannot convert from 'object' to 'string'

        Dim lac As String = LineAfterColumn()
        Dim lbc As String = LineBeforeColumn()
        ' "typeof(" is 7 characters and moves to the start of lac, so the argument measured below
        ' includes it.
        If lbc Like "*typeof(" Then
            lbc = Left(lbc, lbc.Length - 7)
            lac = "typeof(" & lac
        End If
        ' Handles, for example, having one argument to a function call cast to a (type) rather than the correct containing (type)
        Dim print As Boolean = InMiddleOfFromCast(lbc, lac)
        ' The column sits just inside a cast such as "(Type)x", so the "(" moves across to lac and
        ' becomes part of the argument.
        If (print) Then
            lac = "(" & lac
            lbc = Left(lbc, lbc.Length - 1)
        End If

        Dim nArgLen As Integer = ArgLength(lac)
        Dim sFromArgument As String = Left(lac, nArgLen)

        ' An argument wrapped in its own parens after ", (", ",(" or "((" loses that pair. For
        ' example, lbc "foo(a, (" and lac "b), c);" with ArgLength 1 become "foo(a, " and "b,
        ' c);".
        If Mid(lac, nArgLen + 1) Like ")*" Then
            ' Check to see if previous argument is enclosed in parentheses
            If lbc Like "*, (" OrElse lbc Like "*,(" OrElse lbc Like "*((" Then
                lac = Left(lac, nArgLen) & Mid(lac, nArgLen + 2)
                lbc = Left(lbc, lbc.Length - 1)
            End If
        End If

        If lac.Length > sFromArgument.Length AndAlso Mid(lac, sFromArgument.Length + 1, 1) = ")" AndAlso lbc.Length > 1 Then
            If Right(lbc, 2) = "((" OrElse Right(lbc, 2) = ",(" Then
                If Mid(lac, sFromArgument.Length + 1, 2) = ")," OrElse Right(lbc, 2) = ",(" OrElse Right(lbc, 3) = ", (" Then
                    lac = sFromArgument & Right(lac, lac.Length - nArgLen - 1)
                    lbc = Left(lbc, lbc.Length - 1)
                End If
            End If
        End If

        Dim s As String = lbc
        ' Each of these patterns ends in a 4-character "ref " or "out " (the space or paren before
        ' it is kept). Dropping it lets the branches below write a fresh modifier, so "foo(ref "
        ' becomes "foo(".
        If s Like "* ref " OrElse s Like "* out " OrElse s Like "*(ref " OrElse s Like "*(out " Then
            s = Left(s, s.Length - 4)
        End If

        If ToTypeIsOut Then
            ' A plain variable not already passed as out just gets "out " in front. Without
            ' CreateTempVarForRef, an out target that is not such a variable falls through to the
            ' ref and conversion checks.
            If IsArgumentVariableName(sFromArgument) And Not FromTypeIsOut Then
                s = s & "out " & lac
                Fixed = True
                Return s
            ElseIf ApplicationSettings.CreateTempVarForRef Then
                If FromType = "<null>" Then
                    Dim tempvarname As String = Me.TargetLine.MakeTempVarName("null_" & ToType)
                    s = s & "out " & tempvarname & Right(lac, lac.Length - nArgLen)
                    ' The temp declaration is linked in directly before the current line, then the
                    ' file's lines are packed. The argument text itself is what gets assigned,
                    ' even in the "<null>" branch.
                    Dim newline As New TargetLine(ToType & " " & tempvarname & " = " & sFromArgument & ";", Me.TargetLine.LogicalLine)
                    newline.PreviousTargetLine = Me.TargetLine.PreviousTargetLine
                    newline.NextTargetLine = Me.TargetLine
                    Me.TargetLine.PreviousTargetLine.NextTargetLine = newline
                    Me.TargetLine.PreviousTargetLine = newline
                    Me.VBFile.TargetLines.PackLines()
                    Fixed = True
                    InsertConversionNote(ModConversionNoteType.ConversionNoteType.Temp_variable_created_for_ref_or_out_argument)
                    Return s
                Else
                    Dim tempvarname As String = Me.TargetLine.MakeTempVarName("temp_" & ToType)
                    s = s & "out " & tempvarname & Right(lac, lac.Length - nArgLen)
                    Dim newline As New TargetLine(ToType & " " & tempvarname & " = " & sFromArgument & ";", Me.TargetLine.LogicalLine)
                    newline.PreviousTargetLine = Me.TargetLine.PreviousTargetLine
                    newline.NextTargetLine = Me.TargetLine
                    Me.TargetLine.PreviousTargetLine.NextTargetLine = newline
                    Me.TargetLine.PreviousTargetLine = newline
                    Me.VBFile.TargetLines.PackLines()
                    Fixed = True
                    InsertConversionNote(ModConversionNoteType.ConversionNoteType.Temp_variable_created_for_ref_or_out_argument)
                    Return s
                End If
            End If
        End If

        If FromType = "<null>" AndAlso ToTypeIsRef AndAlso ApplicationSettings.CreateTempVarForRef Then
            'foo(s, null) does not work with a ref argument, so a temporary variable is created:
            '    string null_String = null;
            '    foo(s, ref null_String)
            Dim tempvarname As String = Me.TargetLine.MakeTempVarName("null_" & ToType)
            s = s & "ref " & tempvarname & Right(lac, lac.Length - nArgLen)
            Dim newline As New TargetLine(ToType & " " & tempvarname & " = null;", Me.TargetLine.LogicalLine)
            ' No duplicate declaration is inserted when the line just above already holds the same
            ' text. The ref temp variable is still used in the returned line.
            If Me.TargetLine.PreviousTargetLine.Text <> newline.Text Then
                newline.PreviousTargetLine = Me.TargetLine.PreviousTargetLine
                newline.NextTargetLine = Me.TargetLine
                Me.TargetLine.PreviousTargetLine.NextTargetLine = newline
                Me.TargetLine.PreviousTargetLine = newline
                Me.VBFile.TargetLines.PackLines()
            End If
            Fixed = True
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Temp_variable_created_for_ref_or_out_argument)
            Return s
        ElseIf ToTypeIsRef Then
            ' A plain variable is passed with "ref" itself, whatever CreateTempVarForRef says, so
            ' the callee's writes reach it. Anything else gets a temp variable below.
            If IsArgumentVariableName(sFromArgument) And Not FromTypeIsRef Then
                s = s & "ref " & lac
                Fixed = True
                Return s
            End If
            ' MakeTempVarName builds the temp variable name from "temp_" plus the target type.
            Dim tempvarname As String = Me.TargetLine.MakeTempVarName("temp_" & ToType)
            Dim newline As New TargetLine(ToType & " " & tempvarname & " = " & sFromArgument & ";", Me.TargetLine.LogicalLine)
            'In case it's the same as the preceeding line, then don't add the new line.
            'Example:
            'foo(form1.mystring, "str2")
            'foo(form2.mystring, "str")
            'In this case, both calls will create "string temp_mystring = form1.mystring;
            'so this if then test prevents the 2nd temp_mystring from being created.
            If Me.TargetLine.PreviousTargetLine.Text <> newline.Text Then
                newline.PreviousTargetLine = Me.TargetLine.PreviousTargetLine
                newline.NextTargetLine = Me.TargetLine
                Me.TargetLine.PreviousTargetLine.NextTargetLine = newline
                Me.TargetLine.PreviousTargetLine = newline
                Me.VBFile.TargetLines.PackLines()
            End If
            s = s & "ref " & tempvarname & Right(lac, lac.Length - nArgLen)
            Fixed = True
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Temp_variable_created_for_ref_or_out_argument)
            Return s
        Else
            ' Here lbc is used rather than s, so the ref/out stripping above does not apply. The
            ' argument is wrapped by ConvertToType, and the text after it is kept.
            s = lbc & ConvertToType(sFromArgument, ToType, FromType) & Right(lac, lac.Length - nArgLen)
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Argument_explicitly_converted)
            Fixed = True
            Return s
        End If
    End Function

    Private Function IsArgumentVariableName(ByVal arg As String) As Boolean
        Try
            Dim token As Token
            For Each token In LogicalLine.Tokens.Contents
                ' A match needs the same text, ignoring case, plus an identifier definition that
                ' is a variable or formal argument name. A failing lookup, such as a missing
                ' definition, is reported through HandleException and counts as False.
                If token.Value.ToUpper = arg.ToUpper AndAlso token.IsIdentifierReferenceToken Then
                    Dim irt As IdentifierReferenceToken = CType(token, IdentifierReferenceToken)
                    If irt.Definition.IsVariableNameToken OrElse irt.Definition.IsArgumentNameToken Then
                        'we know the argument name if it's one of the formal argument names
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

    ' Returns true iff lbc appears to be the end of a from cast
    Private Function InMiddleOfFromCast(ByVal lbc As String, ByVal lac As String) As Boolean
        Try
            If Right(lbc, 1) = "(" Then
                ' The check is against FromType's last term first, then the whole FromType. Either
                ' one must be immediately followed by ")".
                If Left(lac, FromTypeLastTerm().Length + 1) = FromTypeLastTerm() & ")" Then
                    ' LineBeforeCol ends in paren, and we have LastTerm(FromType) followed by end-paren
                    Return True
                ElseIf Left(lac, FromType.Length + 1) = FromType & ")" Then
                    ' Could occur if calling fn with no args:
                    ' had text s = new System.XML.XMLNode(0);
                    ' where lbc ends with "System.XML.XMLNode("
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    Public Function ArgumentNumber() As Integer
        'Error message says "error CS1503: Argument 3: cannot convert from int to string"
        Return CInt(ErrorTextWord(1))
    End Function
    ' The error text always appears like:
    ' Argument 2: cannot convert from 'int' to 'System.String'
    Public Sub ParseTypes()
        Dim sErrorText As String = ErrorText()
        ' "cannot convert from" is 19 characters. Adding 21 skips it plus the following " '", so
        ' the from-type starts right after its opening quote and ends before "' to '".
        Dim iWith As Integer = InStr(sErrorText, "cannot convert from")
        If iWith = 0 Then Exit Sub
        Dim irrw As Integer = InStr(sErrorText, "' to '")
        If irrw = 0 Then Exit Sub
        Dim sFromType As String = Mid(sErrorText, iWith + 21, irrw - iWith - 21)
        ' "' to '" is 6 characters. Taking Length-irrw-6 drops the final closing quote. For
        ' example, "...cannot convert from 'int' to 'System.String'" gives "int" and
        ' "System.String".
        Dim sToType As String = Mid(sErrorText, irrw + 6, sErrorText.Length - irrw - 6)
        ' A "ref " or "out " prefix is removed and recorded only when the type text is longer than
        ' 4 characters. "ref" is checked before "out", so "ref string" sets FromTypeIsRef and
        ' leaves "string".
        If sFromType.Length > 4 Then
            If Left(sFromType, 4) = "ref " Then
                FromTypeIsRef = True
                sFromType = Right(sFromType, sFromType.Length - 4)
            End If
            If Left(sFromType, 4) = "out " Then
                FromTypeIsOut = True
                sFromType = Right(sFromType, sFromType.Length - 4)
            End If
        End If
        If sToType.Length > 4 Then
            If Left(sToType, 4) = "ref " Then
                ToTypeIsRef = True
                sToType = Right(sToType, sToType.Length - 4)
            End If
            If Left(sToType, 4) = "out " Then
                ToTypeIsOut = True
                sToType = Right(sToType, sToType.Length - 4)
            End If
        End If
        FromType = sFromType
        ToType = sToType
    End Sub
    Public Overrides Function ErrorNumber() As String
        Return "CS1503"
    End Function
End Class
